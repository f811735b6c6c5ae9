' Hosts a Graph3DStyleSource in a docking tab page and keeps its input panel's visual style in
' step with the caller's colour schema. The first InitialiseStyles call creates the style source
' from Caller, fills the page with it and applies the current schema; every call then passes the
' pivot graph and selected style on to it. AdjustColorSchema restyles that same instance, so it
' does nothing until InitialiseStyles has run. IsOnScreen and MoveOnScreen let the owner detect
' and recover a page whose window has left the screens.
Imports Cydalio.Common

Public Class Graph3DStylesExplorer
    Inherits C1.Win.C1Command.C1DockingTabPage


    Friend WithEvents GraphStyleSource As Graph3DStyleSource


    ''' <summary>
    ''' Set only by the constructor; each Graph3DStyleSource created here receives it, and its
    ''' ColorSchema picks the first visual style.
    ''' </summary>
    Private mvarCaller As IPowerPanel

    Public ReadOnly Property Caller() As IPowerPanel
        Get
            Caller = mvarCaller
        End Get
    End Property

    Public Sub New(ByRef MyCaller As IPowerPanel)
        mvarCaller = MyCaller
    End Sub

    Friend Sub AdjustColorSchema(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
        ' Before InitialiseStyles creates the style source there is nothing to restyle, so the
        ' call is ignored. This mapping matches the one in InitialiseStyles: schema 2 gives style
        ' value 1, and a schema outside 0 to 7 leaves the style unchanged.
        If Me.GraphStyleSource IsNot Nothing Then
            Select Case MyValue
                Case 0, 7
                    Me.GraphStyleSource.MainInputPanel.VisualStyle = CType(2, C1.Win.C1InputPanel.VisualStyle)
                Case 1
                    Me.GraphStyleSource.MainInputPanel.VisualStyle = CType(3, C1.Win.C1InputPanel.VisualStyle)
                Case 2
                    Me.GraphStyleSource.MainInputPanel.VisualStyle = CType(1, C1.Win.C1InputPanel.VisualStyle)
                Case 3
                    Me.GraphStyleSource.MainInputPanel.VisualStyle = CType(5, C1.Win.C1InputPanel.VisualStyle)
                Case 4
                    Me.GraphStyleSource.MainInputPanel.VisualStyle = CType(6, C1.Win.C1InputPanel.VisualStyle)
                Case 5
                    Me.GraphStyleSource.MainInputPanel.VisualStyle = CType(4, C1.Win.C1InputPanel.VisualStyle)
                Case 6
                    Me.GraphStyleSource.MainInputPanel.VisualStyle = CType(7, C1.Win.C1InputPanel.VisualStyle)
            End Select
        End If

    End Sub


    Friend Sub InitialiseStyles(ByRef MyPivotGraph3D As Cydalio.Win.OLAP.PivotGraph3D, Optional ByVal MySelectedStyle As PivotGraphSelectedStyleEnum = PivotGraphSelectedStyleEnum.Chart)

        ' Created only once; later calls reuse the control and keep any style AdjustColorSchema
        ' has set since.
        If Me.GraphStyleSource Is Nothing Then
            With Me
                .GraphStyleSource = New Graph3DStyleSource(.Caller)
                .GraphStyleSource.Dock = DockStyle.Fill
                .Controls.Add(Me.GraphStyleSource)
                Select Case .Caller.ColorSchema
                    Case 0, 7
                        Me.GraphStyleSource.MainInputPanel.VisualStyle = CType(2, C1.Win.C1InputPanel.VisualStyle)
                    Case 1
                        Me.GraphStyleSource.MainInputPanel.VisualStyle = CType(3, C1.Win.C1InputPanel.VisualStyle)
                    Case 2
                        Me.GraphStyleSource.MainInputPanel.VisualStyle = CType(1, C1.Win.C1InputPanel.VisualStyle)
                    Case 3
                        Me.GraphStyleSource.MainInputPanel.VisualStyle = CType(5, C1.Win.C1InputPanel.VisualStyle)
                    Case 4
                        Me.GraphStyleSource.MainInputPanel.VisualStyle = CType(6, C1.Win.C1InputPanel.VisualStyle)
                    Case 5
                        Me.GraphStyleSource.MainInputPanel.VisualStyle = CType(4, C1.Win.C1InputPanel.VisualStyle)
                    Case 6
                        Me.GraphStyleSource.MainInputPanel.VisualStyle = CType(7, C1.Win.C1InputPanel.VisualStyle)
                End Select
            End With
        End If

        If Me.GraphStyleSource IsNot Nothing Then
            Me.GraphStyleSource.InitialiseStyles(MyPivotGraph3D, MySelectedStyle)
        End If

    End Sub

    ''' <summary>
    ''' Whether the explorer lies inside the working area of a screen.
    ''' </summary>
    Friend Function IsOnScreen() As Boolean
        ' The client area in screen coordinates, so even a partial overlap with a working area
        ' counts as on screen.
        Dim MyBounds As Rectangle = Me.RectangleToScreen(Me.ClientRectangle)
        Return Screen.AllScreens.Any(Function(s) s.WorkingArea.IntersectsWith(MyBounds))
    End Function

    ''' <summary>
    ''' Brings the window that holds the explorer back inside the nearest screen's working area;
    ''' MyShow also makes the explorer visible.
    ''' </summary>
    Friend Sub MoveOnScreen(ByVal MyShow As Boolean)
        Dim MyForm As Form = Me.FindForm()
        If MyForm IsNot Nothing AndAlso MyForm.WindowState = FormWindowState.Normal Then
            Dim MyArea As Rectangle = Screen.FromControl(MyForm).WorkingArea
            ' Min keeps the right edge inside, then Max keeps the left edge inside and wins when
            ' the form is wider than the area. Example: area 0 to 1920, width 800, Left 1500 gives
            ' Min(1500, 1120) = 1120.
            MyForm.Left = System.Math.Max(MyArea.Left, System.Math.Min(MyForm.Left, MyArea.Right - MyForm.Width))
            MyForm.Top = System.Math.Max(MyArea.Top, System.Math.Min(MyForm.Top, MyArea.Bottom - MyForm.Height))
        End If
        ' This only ever shows the page; passing False leaves visibility unchanged.
        If MyShow Then Me.Visible = True
    End Sub
End Class
