' Lays out a container control that divides its area into panes (SmartPanelViewer items in
' mvarSmartGroups) separated by splitter bars, along mvarPanelDirection. Mouse overrides send each
' event first to an overridable Do hook, then to the splitter handling. DeltaPaneSpace moves the
' boundary between two neighboring panes and recomputes every pane's PanelPercent share.
' ArrangePanelGroups checks those shares before reassigning them and repainting. ColorSchema maps
' an enum value to a background color and copies it to splitter children.
Option Explicit On
Option Strict On

Imports System.ComponentModel.Design

Imports System.ComponentModel
Imports Cydalio.Common

Partial Public Class SmartPanelGrouper
    Inherits Control
    Implements IControlOffset
    Implements IDrawBorder
    Implements ISupportInitialize
    Implements IResizeSource
    Implements ILicense
    Implements ISuperToolTip
    Implements IColorSchema

#Region "Declaration"


#End Region

#Region "Proptected Routine"

    ''' <summary>
    ''' MyVector is a signed pixel offset along the layout axis. The before pane grows by it, minus
    ''' 4. The bar is placed at that pane's far edge with its size unchanged. The after pane then
    ''' starts right after the bar and keeps its own far edge. Example: a before pane at top 0 with
    ''' height 100 and MyVector 20 becomes height 116. A 4-pixel bar then spans 116 to 120. An after
    ''' pane ending at 300 becomes 120 to 300, height 180.
    ''' </summary>
    Protected Overridable Sub DeltaPaneSpace(ByVal MyBeforePane As SmartPanelViewer, ByVal MyAfterPane As SmartPanelViewer, ByVal MySuperResizeBar As ResizeBar, ByVal MyVector As Integer)

        Dim myClipRect As Rectangle
        Dim DeltaSpace As Integer
        Dim myClipLocation As Point
        Dim myClipSize As Size
        Dim mvarHeight As Integer
        Dim MyPane As SmartPanelViewer
        Dim HasValue As Boolean

        myClipRect = Me.Bounds

        DeltaSpace = MyVector

        Select Case Me.mvarPanelDirection
            Case PanelDirectionEnum.Vertical
                mvarHeight = myClipRect.Height

                DeltaSpace += MyBeforePane.Height
                DeltaSpace -= 4
                MyBeforePane.Height = DeltaSpace

                myClipLocation = New Point(MyBeforePane.Left, MyBeforePane.Bottom)
                myClipSize = New Size(MySuperResizeBar.Width, MySuperResizeBar.Height)
                MySuperResizeBar.Location = myClipLocation
                MySuperResizeBar.Size = myClipSize

                myClipLocation = New Point(MySuperResizeBar.Left, MySuperResizeBar.Bottom)
                myClipSize = New Size(MyAfterPane.Width, MyAfterPane.Bottom - MySuperResizeBar.Bottom)
                MyAfterPane.Location = myClipLocation
                MyAfterPane.Size = myClipSize

                ' The panes and bar have already moved at this point. Only the percentage update
                ' is skipped when the new size is not positive or the control has no height.
                HasValue = DeltaSpace > 0 AndAlso mvarHeight > 0

                If HasValue = False Then
                    Exit Sub
                End If

                ' The base length leaves out the splitter bars between panes. Example: a panel
                ' height of 400, 3 groups and a bar size of 4 give 392. A pane of 196 then gets
                ' 50.00.
                mvarHeight = Me.mvarPanelRect.Height - (Me.mvarSmartGroups.Count - 1) * Me.mvarSplitterbarSize

                For Each MyPane In Me.mvarSmartGroups
                    ' CDec keeps the division fractional. The result is scaled to a percentage and
                    ' rounded to 2 decimals.
                    MyPane.PanelPercent = CDec(MyPane.Height) / CDec(mvarHeight)
                    MyPane.PanelPercent *= 100
                    MyPane.PanelPercent = System.Math.Round(MyPane.PanelPercent, 2)
                Next

            ' Mirrors the vertical case, using widths and left/right edges.
            Case PanelDirectionEnum.Horizontal
                mvarHeight = myClipRect.Width

                DeltaSpace += MyBeforePane.Width
                DeltaSpace -= 4
                MyBeforePane.Width = DeltaSpace

                myClipLocation = New Point(MyBeforePane.Right, MyBeforePane.Top)
                myClipSize = New Size(MySuperResizeBar.Width, MySuperResizeBar.Height)
                MySuperResizeBar.Location = myClipLocation
                MySuperResizeBar.Size = myClipSize

                myClipLocation = New Point(MySuperResizeBar.Right, MySuperResizeBar.Top)
                myClipSize = New Size(MyAfterPane.Right - MySuperResizeBar.Right, MyAfterPane.Height)
                MyAfterPane.Location = myClipLocation
                MyAfterPane.Size = myClipSize

                HasValue = DeltaSpace > 0 AndAlso mvarHeight > 0

                If HasValue = False Then
                    Exit Sub
                End If

                mvarHeight = Me.mvarPanelRect.Width - (Me.mvarSmartGroups.Count - 1) * Me.mvarSplitterbarSize

                For Each MyPane In Me.mvarSmartGroups
                    MyPane.PanelPercent = CDec(MyPane.Width) / CDec(mvarHeight)
                    MyPane.PanelPercent *= 100
                    MyPane.PanelPercent = System.Math.Round(MyPane.PanelPercent, 2)
                Next

            ' Any other direction leaves the layout untouched.
            Case Else
                Exit Sub
        End Select

    End Sub

#End Region

#Region "Protected DO Routine"
    ''' <summary>
    ''' Empty hook called from OnMouseUp before the splitter handling; derived classes can add
    ''' behavior here.
    ''' </summary>
    Friend Overridable Sub DoMouseUp(ByVal e As MouseEventArgs)

    End Sub

    Friend Overridable Sub DoMouseMove(ByVal e As MouseEventArgs)

    End Sub

    ''' <summary>
    ''' In design mode, a click inside a pane makes that pane the designer's only selected component
    ''' through ISelectionService. At run time, the loop stops at the first pane under a left-button
    ''' press.
    ''' </summary>
    Friend Overridable Sub DoMouseDown(ByVal e As MouseEventArgs)

        Dim HasValue As Boolean

        Dim myActive As Boolean
        Dim myNow As Boolean

        Dim myPane As SmartPanelViewer
        Dim myLoc As Rectangle
        Dim MySelection As ISelectionService

        Dim mvarCollectionPane As System.Collections.ArrayList


        ' With no panes there is nothing to hit-test.
        myActive = Me.mvarSmartGroups.Count > 0

        If myActive = False Then
            Exit Sub
        End If

        myNow = Me.DesignMode

        If myNow = True Then

            For Each myPane In Me.mvarSmartGroups
                myLoc = myPane.Bounds

                HasValue = myLoc.Contains(e.X, e.Y)

                If HasValue = True Then
                    MySelection = CType(GetService(GetType(ISelectionService)), ISelectionService)

                    mvarCollectionPane = New System.Collections.ArrayList

                    mvarCollectionPane.Add(myPane)

                    MySelection.SetSelectedComponents(mvarCollectionPane)
                End If

            Next

        Else
            For Each myPane In Me.mvarSmartGroups
                myLoc = myPane.Bounds

                HasValue = myLoc.Contains(e.X, e.Y)

                If HasValue = True Then

                    myActive = e.Button = MouseButtons.Left

                    If myActive = True Then
                        Exit For
                    End If

                End If
            Next


        End If


    End Sub

    Friend Overridable Sub DoMouseLeave(ByVal e As EventArgs)

    End Sub
#End Region

#Region "Protected Override Sub"

    ''' <summary>
    ''' The Do hook runs first, then splitter handling, then the base class raises MouseDown.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)

        Call Me.DoMouseDown(e)

        Call Me.DoSplitterMouseDown(e)

        MyBase.OnMouseDown(e)

    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)

        Call Me.DoMouseUp(e)

        Call Me.DoSplitterMouseUp(e)

        MyBase.OnMouseUp(e)

    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)

        Call Me.DoMouseLeave(e)

        ' Leaving the control also goes through the splitter resize handling, not only
        ' DoMouseLeave.
        Call Me.ReSizeSplitterControl(e)

        MyBase.OnMouseLeave(e)
    End Sub


    ''' <summary>
    ''' Unlike the other overrides, the base event is raised before the splitter resize handling
    ''' runs.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)

        Call Me.DoMouseMove(e)

        MyBase.OnMouseMove(e)

        Call Me.ReSizeSplitterControl(e)

    End Sub


#End Region


#Region "Public Routine"

    ''' <summary>
    ''' Needs at least two panes, each with a nonzero PanelPercent. The shares are summed after CInt
    ''' rounding, which can push the total a little past 100. So up to one extra point per pane is
    ''' accepted. Example: 33.5, 33.5 and 33 round to 34, 34 and 33. Their sum of 101 is within 100
    ''' + 3.
    ''' </summary>
    Public Sub ArrangePanelGroups()

        Dim MyPane As SmartPanelViewer
        Dim MyFirstPaneHeight As Integer
        Dim isGreaterThanTargetControlHeight As Boolean

        Try
            If Me.mvarSmartGroups Is Nothing = True Then
                Exit Sub
            End If

            If Me.mvarSmartGroups.Count <= 1 Then
                Exit Sub
            End If

            MyFirstPaneHeight = 0

            For Each MyPane In Me.mvarSmartGroups
                If MyPane.PanelPercent = 0 Then
                    Exit Sub
                End If

                MyFirstPaneHeight += CInt(MyPane.PanelPercent)

            Next

            ' Shares that each round to 0, such as 0.3, can still give a sum of 0.
            If MyFirstPaneHeight = 0 Then
                Exit Sub
            End If

            If MyFirstPaneHeight > 100 Then

                ' A sum above 100 plus the pane count is treated as invalid, and nothing is
                ' changed.
                isGreaterThanTargetControlHeight = MyFirstPaneHeight > 100 + Me.mvarSmartGroups.Count

                If isGreaterThanTargetControlHeight = True Then
                    Exit Sub
                End If

            End If

            For Each MyPane In Me.mvarSmartGroups

                ' Each share is assigned back to itself, so any work in the PanelPercent setter
                ' runs again with the stored value.
                MyPane.PanelPercent = MyPane.PanelPercent

            Next


            ' Any exception in this routine is swallowed, so a failed arrangement leaves the
            ' current layout in place.
            Call Me.Refresh()


        Catch myException As Exception

        End Try

    End Sub

#End Region

#Region "Public Property"

    <DefaultValue(Constants.ColorSchemaEnum.Black)>
    Public Property ColorSchema As Constants.ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            Return mvarColorSchema
        End Get

        Set(ByVal MyValue As Constants.ColorSchemaEnum)

            Dim MyControl As Control
            Dim HasValue As Boolean
            Dim isEnum As Boolean

            ' Setting the current value returns early, so no colors are reapplied.
            HasValue = Not mvarColorSchema.Equals(MyValue)

            If HasValue = False Then
                Exit Property
            End If

            mvarColorSchema = MyValue

            ' Enum values not listed here keep the previous BackColor.
            Select Case Me.ColorSchema
                Case Constants.ColorSchemaEnum.Blue
                    Me.BackColor = SchemaColors.BlueSchemaColor
                Case Constants.ColorSchemaEnum.Black
                    Me.BackColor = SchemaColors.BlackSchemaColor
                Case Constants.ColorSchemaEnum.Silver
                    Me.BackColor = SchemaColors.SilverSchemaColor
                Case Constants.ColorSchemaEnum.Olive
                    Me.BackColor = SchemaColors.OliveSchemaColor
                Case Constants.ColorSchemaEnum.Green
                    Me.BackColor = SchemaColors.GreenSchemaColor
                Case Constants.ColorSchemaEnum.Orange
                    Me.BackColor = SchemaColors.OrangeSchemaColor
            End Select

            ' Propagation needs at least two panes and three child controls, for example two panes
            ' plus a splitter.
            HasValue = Me.SmartPanelGroups.Count >= 2 AndAlso Me.Controls.Count >= 3

            If HasValue = False Then
                Exit Property
            End If

            For Each MyControl In Me.Controls

                ' The type check is an exact match, so subclasses of SmartPanelSplitter do not get
                ' the new color.
                isEnum = MyControl.GetType Is GetType(SmartPanelSplitter)

                If isEnum = True Then

                    CType(MyControl, SmartPanelSplitter).BackColor = Me.BackColor
                End If

            Next
        End Set
    End Property


#End Region
End Class
