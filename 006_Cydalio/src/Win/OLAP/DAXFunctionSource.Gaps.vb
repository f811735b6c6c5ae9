Imports Cydalio.Connectors.Olap

Namespace Win.OLAP
    ' The hover handler DAXFunctionSource's constructor wires (AddHandler MouseMove), which no
    ' piece holds: the same function tooltips as PivotFunctionSource's tree.
    Partial Public Class DAXFunctionSource

        Private mvarToolTipPoint As Point
        Private mvarToolTipNode As TreeNode

        ''' <summary>
        ''' Entering a function node shows its tooltip text through the host form's tooltip, when
        ''' the form shows tooltips; group nodes and functions without text show none.
        ''' </summary>
        Private Sub OnDimensionSourceMouseMove(ByVal MySender As Object, ByVal e As MouseEventArgs)
            If Not Me.ShowToolTips OrElse Me.C1SuperTooltip Is Nothing Then Exit Sub
            Dim MyPoint As New Point(e.X, e.Y)
            If Math.Abs(MyPoint.X - mvarToolTipPoint.X) < 4 AndAlso Math.Abs(MyPoint.Y - mvarToolTipPoint.Y) < 4 Then Exit Sub
            mvarToolTipPoint = MyPoint
            Dim MyNode As TreeNode = Me.GetNodeAt(MyPoint)
            If MyNode Is Nothing OrElse MyNode Is mvarToolTipNode Then Exit Sub
            mvarToolTipNode = MyNode
            Me.C1SuperTooltip.Hide(Me)
            If MyNode.Tag Is Nothing OrElse MyNode.Tag.GetType IsNot GetType(PivotQueryFunction) Then Exit Sub
            Dim MyTip As String = CType(MyNode.Tag, IBaseFunctionObject).Tooltip
            If String.IsNullOrEmpty(MyTip) Then Exit Sub
            Me.C1SuperTooltip.Show(MyTip, Me, New Point(MyPoint.X + 10, MyPoint.Y + 10), 50000)
        End Sub

    End Class
End Namespace
