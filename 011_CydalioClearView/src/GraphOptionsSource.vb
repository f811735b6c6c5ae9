' Shows and edits the bar, bubble and pie settings of one chart group of a PivotGraph, the group
' being chosen by whether the graph's Y2 axis is selected. InitialiseStyles stores the graph and
' copies the group's current values into the controls, and one ValueChanged handler writes a
' changed control back to the same group. The mvarFirstPass flag makes the handler skip writes
' while the constructor builds the controls and while values are reloaded after an error. Edits do
' nothing until InitialiseStyles has been given a graph.
Imports C1.Win.C1Chart
Imports Cydalio.Win.OLAP

Public Class GraphOptionsSource

    '=================================================================
    ' module    : GraphOptionsSource
    ' version   : 2.0.0
    '=================================================================

#Region "PRIVATE MEMBERS"

    'objects...
    Private mvarPivotGraph As PivotGraph
    Private mvarCaller As IPowerPanel
    'flags...
    Private mvarFirstPass As Boolean

#End Region

#Region "CONSTRUCTORS & DESTRUCTORS"

    Public Sub New(ByRef MyCaller As IPowerPanel)
        '--------------------------------------------------------------
        ' purpose   : initializes the object when it is created
        ' created   : 24-jul-2007
        '--------------------------------------------------------------
        MyBase.New()

        ' The designer's setup can raise ValueChanged, and the handler returns early while this
        ' flag is True.
        mvarFirstPass = True

        InitializeComponent()

        mvarFirstPass = False

    End Sub

#End Region

#Region "PUBLIC METHODS"

    ''' <summary>
    ''' Loads the controls from the group that the handler will also write to, so what is shown
    ''' matches what gets edited.
    ''' </summary>
    Friend Sub InitialiseStyles(ByRef MyPivotGraph2D As PivotGraph)
        '-----------------------------------------------------------------------------------------
        ' purpose   : apply style
        ' created   : 06-nov-2007
        '-----------------------------------------------------------------------------------------

        Try
            Dim newGroup As ChartGroup
            Dim isY2 As Boolean

            mvarPivotGraph = MyPivotGraph2D

            ' Passing Nothing clears the stored graph, so later edits are ignored while the
            ' controls keep their old values.
            If Me.PivotGraph Is Nothing Then Exit Sub

            newGroup = Nothing

            ' If Y2 is selected, Group1 is used; otherwise Group0 is used. The handler uses the
            ' same rule.
            isY2 = Me.PivotGraph.IsAxisY2Selected
            If isY2 Then
                newGroup = mvarPivotGraph.ChartGroups.Group1
            Else
                newGroup = mvarPivotGraph.ChartGroups.Group0
            End If

            'bar...
            INBBarOverlap.Value = newGroup.Bar.ClusterOverlap
            INBBarWidth.Value = newGroup.Bar.ClusterWidth

            'bubble...
            INBBubbleMax.Value = CDec(newGroup.Bubble.MaximumSize)
            ' Bubble sizes are converted to Decimal for the numeric controls, and the handler
            ' converts them back with CSng.
            INBBubbleMin.Value = CDec(newGroup.Bubble.MinimumSize)

            'pie...
            With newGroup.Pie
                ICBPieClockwise.Checked = .Clockwise
                INBPieInnerRadius.Value = .InnerRadius
                INBPieStart.Value = .Start
                INBPieOffset.Value = .OtherOffset
            End With

        Catch ex As Exception
            ' Errors are only traced, so controls filled before the failing line keep their new
            ' values.
            System.Diagnostics.Trace.TraceError(ex.ToString())
        End Try

    End Sub

    Public ReadOnly Property PivotGraph() As PivotGraph
        Get
            Return mvarPivotGraph
        End Get
    End Property

#End Region

#Region "PRIVATE METHODS"

    ''' <summary>
    ''' Serves seven controls and tells them apart by reference to the sender, which is why one
    ''' method can handle each option.
    ''' </summary>
    Private Sub INBThickness_ValueChanged(ByVal MySender As Object, ByVal e As System.EventArgs) Handles INBBarOverlap.ValueChanged, INBBarWidth.ValueChanged, INBBubbleMax.ValueChanged, INBBubbleMin.ValueChanged, INBPieInnerRadius.ValueChanged, INBPieStart.ValueChanged, INBPieOffset.ValueChanged
        '-----------------------------------------------------------------------------------------
        ' purpose   : apply the changed option to the chart
        ' created   : 09-nov-2007
        '-----------------------------------------------------------------------------------------
        Dim isY2 As Boolean

        If MySender Is Nothing Then Exit Sub
        If Me.PivotGraph Is Nothing Then Exit Sub

        'if the initial sub is firing then skip...
        If mvarFirstPass Then Exit Sub

        Try
            Dim newGroup As ChartGroup = Nothing

            isY2 = Me.PivotGraph.IsAxisY2Selected
            If isY2 Then
                newGroup = mvarPivotGraph.ChartGroups.Group1
            Else
                newGroup = mvarPivotGraph.ChartGroups.Group0
            End If

            ' Only the first case whose control is the sender runs. A sender not listed changes
            ' nothing.
            Select Case True
                'bar...
                Case MySender Is INBBarOverlap
                    ' CInt rounds half to even, so a value of 2.5 becomes 2 and 3.5 becomes 4.
                    newGroup.Bar.ClusterOverlap = CInt(INBBarOverlap.Value)
                Case MySender Is INBBarWidth
                    newGroup.Bar.ClusterWidth = CInt(INBBarWidth.Value)

                'bubble...
                Case MySender Is INBBubbleMax
                    newGroup.Bubble.MaximumSize = CSng(INBBubbleMax.Value)
                Case MySender Is INBBubbleMin
                    newGroup.Bubble.MinimumSize = CSng(INBBubbleMin.Value)

                'pie...
                Case MySender Is INBPieInnerRadius
                    newGroup.Pie.InnerRadius = CInt(INBPieInnerRadius.Value)
                Case MySender Is INBPieStart
                    newGroup.Pie.Start = CInt(INBPieStart.Value)
                Case MySender Is INBPieOffset
                    newGroup.Pie.OtherOffset = CInt(INBPieOffset.Value)
            End Select

        Catch ex As Exception
            ' If the chart throws on a value, the message is shown and the controls are reloaded
            ' from the chart.
            System.Windows.Forms.MessageBox.Show(ex.Message)
            'show the chart's actual values again without writing them back...
            mvarFirstPass = True
            InitialiseStyles(mvarPivotGraph)
            mvarFirstPass = False
        End Try

    End Sub

#End Region

End Class
