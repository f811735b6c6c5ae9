' Lays out SmartPanels separated by ResizeBars and supplies the resize-bar side of that layout.
' StartResizeOperation finds the SmartPanels directly before and after a bar in Controls and
' limits the drag to the screen area between them. SetDelta checks its arguments and passes a drag
' amount to DeltaPaneSpace, which moves the bar, resizes both neighbouring panes and stores each
' panel's share of the space as a percentage. mvarPanelDirection selects the axis in both paths: 0
' works on Y and heights, 1 on X and widths. In design mode a mouse-down selects the panel under
' the pointer through the designer's selection service.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Design

Imports Cydalio.Common
Imports Cydalio.Common.Classes
Imports Cydalio.Common.Constants

Imports Cydalio.Win.Controls.Serialization
Imports System.Xml.Serialization

Partial Public Class SmartPanelViewer
    Inherits Control
    Implements IControlOffset, _
        IDrawBorder, _
        ISupportInitialize, _
        IResizeSource, _
        ILicense, _
        ISuperToolTip, _
        IColorSchema

    ''' <summary>
    ''' Maps the colour schema to a fixed bar colour; values not listed fall back to
    ''' SystemColors.Control, the same colour as the default schema.
    ''' </summary>
    Public ReadOnly Property ResizeBarColor() As System.Drawing.Color Implements IResizeSource.ResizeBarColor
        Get
            Select Case ColorSchema
                Case ColorSchemaEnum.ColorSchemaDefault
                    Return SystemColors.Control
                Case ColorSchemaEnum.ColorSchemaOffice
                    Return SystemColors.ControlLight
                Case ColorSchemaEnum.ColorSchemaOffice2003
                    Return Color.Lavender
                Case ColorSchemaEnum.ColorSchemaOffice2007
                    Return Color.WhiteSmoke
                Case ColorSchemaEnum.ColorSchemaRedmondXP
                    Return Color.Gainsboro
                Case ColorSchemaEnum.ColorSchemaStudio
                    Return SystemColors.ControlDark
                Case Else
                    Return SystemColors.Control
            End Select
        End Get
    End Property

    Public ReadOnly Property ResizeBarVector() As Integer Implements IResizeSource.ResizeBarVector
        Get

        End Get
    End Property

    Public Function StartResizeOperation(ByVal MySuperResizeBar As ResizeBar, ByRef screenBoundary As System.Drawing.Rectangle) As Boolean Implements IResizeSource.StartResizeOperation
        Dim mvarCurrentIndex As Integer
        Dim mvarBeforePane As SmartPanel
        Dim mvarAfterPane As SmartPanel
        Dim mvarDirectionIndex As Integer
        Dim mvarBeforeRect As Rectangle
        Dim mvarAfterRect As Rectangle

        ' The bar's position in Controls decides which panes it separates: the panes are the
        ' controls directly before and after it.
        mvarCurrentIndex = Controls.IndexOf(MySuperResizeBar)

        mvarBeforePane = Nothing
        mvarAfterPane = Nothing

        If Controls(mvarCurrentIndex - 1) IsNot Nothing Then
            ' The exact type must match, so a control derived from SmartPanel is not taken as a
            ' neighbour.
            If Controls(mvarCurrentIndex - 1).GetType() Is GetType(SmartPanel) Then
                mvarBeforePane = CType(Controls(mvarCurrentIndex - 1), SmartPanel)
            End If
        End If

        If Controls(mvarCurrentIndex + 1) IsNot Nothing Then
            If Controls(mvarCurrentIndex + 1).GetType() Is GetType(SmartPanel) Then
                mvarAfterPane = CType(Controls(mvarCurrentIndex + 1), SmartPanel)
            End If
        End If

        ' If either neighbour is not a SmartPanel, the method returns False and leaves
        ' screenBoundary unchanged.
        If mvarBeforePane IsNot Nothing AndAlso mvarAfterPane IsNot Nothing Then
            mvarBeforeRect = mvarBeforePane.RectangleToScreen(mvarBeforePane.ClientRectangle)
            mvarAfterRect = mvarAfterPane.RectangleToScreen(mvarAfterPane.ClientRectangle)

            ' Starts from the whole client area in screen coordinates. Direction 0 or 1 then
            ' narrows one axis; any other value keeps the full area and still returns True.
            screenBoundary = Me.RectangleToScreen(Me.ClientRectangle)

            mvarDirectionIndex = mvarPanelDirection

            Select Case mvarDirectionIndex
                Case 0
                    ' Setting Y keeps Height, so Bottom moves down too. Example: before pane Y
                    ' 100, after pane bottom 400, viewer Y 50 and height 500. Y becomes 104 and
                    ' bottom becomes 604. Height is then 500 - 204 = 296, minus 4 is 292. The drag
                    ' range is 104 to 396, 4 pixels inside both outer edges.
                    screenBoundary.Y = mvarBeforeRect.Y + 4
                    screenBoundary.Height = screenBoundary.Height - (screenBoundary.Bottom - mvarAfterRect.Bottom)
                    screenBoundary.Height = screenBoundary.Height - 4
                Case 1
                    ' Same trim as case 0, applied to X and Width, so the range lies 4 pixels
                    ' inside the before pane's left edge and the after pane's right edge.
                    screenBoundary.X = mvarBeforeRect.X + 4
                    screenBoundary.Width = screenBoundary.Width - (screenBoundary.Right - mvarAfterRect.Right)
                    screenBoundary.Width = screenBoundary.Width - 4
            End Select

            Return True
        End If

        Return False
    End Function

    Public ReadOnly Property Style() As Cydalio.Common.Constants.VisualStyle Implements Cydalio.Common.Classes.IStyleSource.Style
        Get

        End Get
    End Property


    Protected Overridable Sub DeltaPaneSpace(ByVal MyBeforePane As SmartPanel, _
        ByVal MyAfterPane As SmartPanel, _
        ByVal MySuperResizeBar As ResizeBar, _
        ByVal MyVector As Integer)

        Dim mvarPaneRect As System.Drawing.Rectangle

        Dim mvarNewSize As Integer
        Dim mvarTotalSize As Integer

        Dim mvarStartPoint As System.Drawing.Point
        Dim mvarDeltaSize As System.Drawing.Size

        Dim mvarSuperPanel As SmartPanel
        Dim mvarSplitter As SmartPanel
        Dim mvarPrev As SmartPanel

        Dim mvarDirectionIndex As Integer

        With Me
            mvarPaneRect = .ClientRectangle
        End With

        ' MyVector is the signed drag amount. The before pane grows by it minus the same 4-pixel
        ' offset used in StartResizeOperation. Example: height 100 and vector 30 give 126.
        mvarNewSize = MyVector

        mvarDirectionIndex = mvarPanelDirection

        Select Case mvarDirectionIndex
            Case 0
                mvarTotalSize = mvarPaneRect.Height

                mvarNewSize = mvarNewSize + MyBeforePane.Height
                mvarNewSize = mvarNewSize - 4
                MyBeforePane.Height = mvarNewSize

                ' The bar keeps its size and moves to sit directly under the resized before pane.
                mvarStartPoint = New Point(MyBeforePane.Left, MyBeforePane.Bottom)
                mvarDeltaSize = New Size(MySuperResizeBar.Width, MySuperResizeBar.Height)
                MySuperResizeBar.Location = mvarStartPoint
                MySuperResizeBar.Size = mvarDeltaSize

                mvarStartPoint = New Point(MySuperResizeBar.Left, MySuperResizeBar.Bottom)
                ' The after pane starts just below the bar and keeps its old bottom edge, so its
                ' height changes by the opposite amount.
                mvarDeltaSize = New Size(MyAfterPane.Width, MyAfterPane.Bottom - MySuperResizeBar.Bottom)
                MyAfterPane.Location = mvarStartPoint
                MyAfterPane.Size = mvarDeltaSize

                ' Percentages are recalculated only when the before pane's new size and the client
                ' height are both positive.
                If mvarNewSize > 0 AndAlso mvarTotalSize > 0 Then
                    ' The space shared by panels is the mvarPanelRect height minus one splitter
                    ' per gap. Example: height 500, 3 panels, splitter size 4 gives 492.
                    mvarTotalSize = mvarPanelRect.Height - (mvarSmartPanels.Count - 1) * mvarSplitterbarSize

                    For Each mvarSplitter In mvarSmartPanels
                        ' CDec makes the division Decimal. A 126-pixel panel gives 126 / 492 =
                        ' 0.2561.
                        mvarSplitter.PanelPercent = CDec(mvarSplitter.Height) / mvarTotalSize

                        mvarPrev = mvarSplitter
                        ' mvarPrev is the same panel object, so this turns the fraction into a
                        ' percent, 25.61 in the example, before it is rounded to two decimals.
                        mvarPrev.PanelPercent = mvarPrev.PanelPercent * 100

                        mvarSplitter.PanelPercent = System.Math.Round(mvarSplitter.PanelPercent, 2)
                    Next
                End If

            Case 1
                mvarTotalSize = mvarPaneRect.Width

                ' Horizontal case: the same steps as case 0, applied to widths, with the bar
                ' placed at the before pane's right edge.
                mvarNewSize = mvarNewSize + MyBeforePane.Width
                mvarNewSize = mvarNewSize - 4
                MyBeforePane.Width = mvarNewSize

                mvarStartPoint = New Point(MyBeforePane.Right, MyBeforePane.Top)
                mvarDeltaSize = New Size(MySuperResizeBar.Width, MySuperResizeBar.Height)
                MySuperResizeBar.Location = mvarStartPoint
                MySuperResizeBar.Size = mvarDeltaSize

                mvarStartPoint = New Point(MySuperResizeBar.Right, MySuperResizeBar.Top)
                mvarDeltaSize = New Size(MyAfterPane.Right - MySuperResizeBar.Right, MyAfterPane.Height)
                MyAfterPane.Location = mvarStartPoint
                MyAfterPane.Size = mvarDeltaSize

                If mvarNewSize > 0 AndAlso mvarTotalSize > 0 Then
                    ' Widths are shared the same way: the panel width minus one splitter per gap,
                    ' then each panel's width becomes a percentage rounded to two decimals.
                    mvarTotalSize = mvarPanelRect.Width - (mvarSmartPanels.Count - 1) * mvarSplitterbarSize

                    For Each mvarSuperPanel In mvarSmartPanels
                        mvarSuperPanel.PanelPercent = CDec(mvarSuperPanel.Width) / mvarTotalSize

                        mvarPrev = mvarSuperPanel
                        mvarPrev.PanelPercent = mvarPrev.PanelPercent * 100

                        mvarSuperPanel.PanelPercent = System.Math.Round(mvarSuperPanel.PanelPercent, 2)
                    Next
                End If

        End Select

    End Sub

    Public Sub SetDelta(ByVal MyBeforePane As SmartPanel, _
                  ByVal MyAfterPane As SmartPanel, _
                  ByVal MySuperResizeBar As ResizeBar, _
                  ByVal MyVector As Integer)

        ' A missing pane or bar, or a zero drag, returns at once, so layout and stored percentages
        ' stay as they were.
        If MyBeforePane Is Nothing Then
            Exit Sub
        End If

        If MyAfterPane Is Nothing Then
            Exit Sub
        End If

        If MySuperResizeBar Is Nothing Then
            Exit Sub
        End If

        If MyVector = 0 Then
            Exit Sub
        End If

        DeltaPaneSpace(MyBeforePane, MyAfterPane, MySuperResizeBar, MyVector)

    End Sub

    Friend Overridable Sub DoMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)



    End Sub

    Friend Overridable Sub DoMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)



    End Sub

    Friend Overridable Sub DoMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim mvarSelect As ArrayList
        Dim mvarSuperPanel As SmartPanel
        Dim mvarPanelRect As System.Drawing.Rectangle
        Dim mvarSelectionService As ISelectionService

        ' With no panels there is nothing to hit-test or select.
        If mvarSmartPanels.Count <= 0 Then Exit Sub

        If DesignMode Then

            For Each mvarSuperPanel In mvarSmartPanels

                ' Bounds are in this viewer's coordinates, so the point is tested against each
                ' panel's position and size here. Each match replaces the selection, so
                ' the last matching panel stays selected.
                mvarPanelRect = mvarSuperPanel.Bounds

                If mvarPanelRect.Contains(e.X, e.Y) Then

                    ' The selection service comes from the design-time host through GetService.
                    mvarSelectionService = CType(GetService(GetType(ISelectionService)), ISelectionService)

                    ' SetSelectedComponents takes a collection; a one-item list makes this panel
                    ' the only selected component.
                    mvarSelect = New ArrayList
                    mvarSelect.Add(mvarSuperPanel)

                    mvarSelectionService.SetSelectedComponents(mvarSelect)

                End If
            Next

        Else

            For Each mvarSuperPanel In mvarSmartPanels

                ' At run time the test uses ClientRectangle, which starts at 0,0 in each panel's
                ' own coordinates rather than at its position in the viewer.
                mvarPanelRect = mvarSuperPanel.ClientRectangle

                If mvarPanelRect.Contains(e.X, e.Y) Then

                    If e.Button = MouseButtons.Left Then
                        Exit For
                    End If

                End If
            Next

        End If
    End Sub

End Class
