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

    End Class
End Namespace
