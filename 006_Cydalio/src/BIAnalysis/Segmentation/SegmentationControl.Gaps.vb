Namespace BIAnalysis.Segmentation
    ' Members of SegmentationControl that its pieces use and that no file holds, or hold only in a
    ' form written for another design (see the .Other pieces): written from their callers.
    Partial Public MustInherit Class SegmentationControl

        ' The most levels and members a segmentation shows, as stored.
        Public ReadOnly Property MaxNodes() As Integer
            Get
                Return mvarMaxNodes
            End Get
        End Property

        Public ReadOnly Property MaxMembers() As Integer
            Get
                Return mvarMaxMembers
            End Get
        End Property

        ' Set when the layout has changed since it was last drawn.
        Public Property IsDirty As Boolean


        ''' <summary>
        ''' A level's nodes changed: a node inserted into it is followed for its own changes, and
        ''' the nodes are laid out again before the level's area is redrawn.
        ''' </summary>
        Protected Overridable Sub OnLevelPropertyChanged(ByVal MyLevel As SegmentationLevel, ByVal MyProperty As SegmentationLevel.Property, ByVal MyValue As Object)
            If MyLevel Is Nothing Then Exit Sub
            Select Case MyProperty
                Case SegmentationLevel.Property.NodeInserted
                    If TypeOf MyValue Is SegmentationNode Then
                        AddHandler CType(MyValue, SegmentationNode).PropertyChanged, AddressOf OnNodePropertyChanged
                    End If
                    Recalculate()
                    Me.SAContainerControl.Invalidate(MyLevel.Bounds, True)
                Case SegmentationLevel.Property.NodeRemoved, SegmentationLevel.Property.NodesCleared
                    Recalculate()
                    Me.SAContainerControl.Invalidate(MyLevel.Bounds, True)
            End Select
        End Sub

        ''' <summary>
        ''' A node changed: a change of its type moves the nodes, so they are laid out again; any
        ''' change redraws the node's area.
        ''' </summary>
        Protected Overridable Sub OnNodePropertyChanged(ByVal MyNode As SegmentationNode, ByVal MyProperty As SegmentationNode.Property, ByVal MyValue As Object)
            If MyNode Is Nothing Then Exit Sub
            If MyProperty = SegmentationNode.Property.NodeType Then Recalculate()
            Me.SAContainerControl.Invalidate(MyNode.Bounds, True)
        End Sub

        ' A segmentation has been run: the data holds its segmentation.
        Public ReadOnly Property IsSegmented() As Boolean
            Get
                Return Me.SAData IsNot Nothing AndAlso Me.SAData.Segmentation IsNot Nothing
            End Get
        End Property

        ''' <summary>
        ''' The segment letter of a cell under a segmentation type: its found or expected segment (A to J), or for the default
        ''' segmentation its default class read as A, B and C (the simulation page's "Default (A=30,B=50,C=20)").
        ''' </summary>
        Public Shared Function SegmentOf(ByVal MyCell As Cydalio.Olap.Data.ISegmentationCell, ByVal MyType As Cydalio.Common.Analysis.SegmentationEnum) As String
            Select Case MyType
                Case Cydalio.Common.Analysis.SegmentationEnum.Expected
                    Return MyCell.ExpectedType.ToString()
                Case Cydalio.Common.Analysis.SegmentationEnum.Found
                    ' The found segments are numbered (Segment1 to Segment10): read as A to J.
                    Dim MyNumber As Integer
                    If Integer.TryParse(MyCell.FoundType.ToString().Replace("Segment", ""), MyNumber) Then Return ChrW(AscW("A"c) + MyNumber - 1)
                    Return MyCell.FoundType.ToString()
            End Select
            Select Case MyCell.DefaultType
                Case Cydalio.Common.Analysis.SegementationCellEnum.Failure
                    Return "A"
                Case Cydalio.Common.Analysis.SegementationCellEnum.Warning
                    Return "B"
                Case Else
                    Return "C"
            End Select
        End Function

        ''' <summary>
        ''' Draws the run segmentation on the panel, written plainly (the first commit's painting, the .8, .9 and .10 .Other
        ''' pieces, draws nodes through names no part holds: NDName, SetNodeBound, GetNodeColor, GetSAColor, GetBounds,
        ''' GetApex, the SA_HotTrack colours, FillRoundRectangle): a row for each segment as the segmentation's type segments
        ''' it, the segment with its sum and share of the total, then its members with their values and shares, in the
        ''' colours SegmentationNode.CreateInstance gives a segment's and a leaf's node.
        ''' </summary>
        Private Sub OnSAContainerPaint(ByVal MySender As Object, ByVal e As PaintEventArgs) Handles SAContainerControl.Paint
            If Not Me.IsSegmented Then Exit Sub
            Dim MySegmentation As Cydalio.Olap.Data.Segmentation = Me.SAData.Segmentation
            Dim MyCells As Cydalio.Olap.Data.ISegmentationCell() = MySegmentation.SegmentationCells.Cast(Of Cydalio.Olap.Data.ISegmentationCell)().ToArray()
            Dim MyTotal As Double = MyCells.Sum(Function(c) c.Value)
            Dim MyNode As New Size(160, 2 * Me.Font.Height + 8)
            Dim MyPosition As New Point(8, 8)
            Dim MySize As New Size(0, 0)
            e.Graphics.TranslateTransform(Me.SAContainerControl.AutoScrollPosition.X, Me.SAContainerControl.AutoScrollPosition.Y)
            For Each MySegment As IGrouping(Of String, Cydalio.Olap.Data.ISegmentationCell) In MyCells.GroupBy(Function(c) SegmentOf(c, MySegmentation.Type)).OrderBy(Function(g) g.Key)
                MyPosition.X = 8
                DrawSegmentNode(e.Graphics, New Rectangle(MyPosition, MyNode), Color.Gold, "Segment " & MySegment.Key, MySegment.Sum(Function(c) c.Value), MyTotal)
                For Each MyCell As Cydalio.Olap.Data.ISegmentationCell In MySegment
                    MyPosition.X += MyNode.Width + 8
                    DrawSegmentNode(e.Graphics, New Rectangle(MyPosition, MyNode), Color.LightSteelBlue, MyCell.Caption, MyCell.Value, MyTotal)
                Next
                MySize = New Size(Math.Max(MySize.Width, MyPosition.X + MyNode.Width + 8), MyPosition.Y + MyNode.Height + 8)
                MyPosition.Y += MyNode.Height + 12
            Next
            If Not Me.SAContainerControl.DocumentSize.Equals(MySize) Then Me.SAContainerControl.DocumentSize = MySize
        End Sub

        Private Sub DrawSegmentNode(ByVal MyGraphics As Graphics, ByVal MyBounds As Rectangle, ByVal MyColor As Color, ByVal MyCaption As String, ByVal MyValue As Double, ByVal MyTotal As Double)
            Using MyBrush As New SolidBrush(MyColor), MyText As New SolidBrush(Me.ForeColor), MyFont As New Font(Me.Font, FontStyle.Bold)
                MyGraphics.FillRectangle(MyBrush, MyBounds)
                MyGraphics.DrawRectangle(Pens.Gray, MyBounds)
                MyGraphics.DrawString(MyCaption, MyFont, MyText, MyBounds.X + 6, MyBounds.Y + 4)
                MyGraphics.DrawString(MyValue.ToString("#,##0.##") & If(MyTotal = 0, "", " (" & (MyValue / MyTotal).ToString("0.00%") & ")"), Me.Font, MyText, MyBounds.X + 6, MyBounds.Y + 4 + Me.Font.Height)
            End Using
        End Sub

    End Class
End Namespace
