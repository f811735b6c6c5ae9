' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Win.Controls

Namespace BIAnalysis.Segmentation
    Partial Public MustInherit Class SegmentationControl

' Moved out of the piece: members that nothing calls (their callers sit in pending .Other pieces), written against another design
' of the class (names that exist nowhere in this program).

        Public Sub SetNodeProperties()

            ' With no levels or no NodeColors set, nodes keep their colours and the control is not
            ' refreshed.
            If mvarSegmentationLevels Is Nothing Then Exit Sub

            If mvarSegmentationLevels.Count < 0 Then Exit Sub

            If NodeColors Is Nothing Then Exit Sub

            ' Each node's BackColor is chosen by its NodeStatus. When the colour for that status
            ' is Color.Empty, the node keeps its current BackColor, so an unset palette entry
            ' never blanks a node.
            For Each oSegmentationLevel As SegmentationLevel In mvarSegmentationLevels

                If Not oSegmentationLevel.SegmentationNodes Is Nothing AndAlso oSegmentationLevel.SegmentationNodes.Count > 0 Then

                    ' Levels with no nodes, or a Nothing node collection, are skipped.
                    For Each oSegmentationNode As SegmentationNode In oSegmentationLevel.SegmentationNodes

                        Select Case oSegmentationNode.NodeStatus

                            Case SANodeStatusEnum.Normal

                                If Not NodeColors.NormalColor.IsEmpty Then
                                    oSegmentationNode.BackColor = NodeColors.NormalColor
                                End If

                            Case SANodeStatusEnum.Selected

                                If Not NodeColors.SelectedColor.IsEmpty Then
                                    oSegmentationNode.BackColor = NodeColors.SelectedColor
                                End If

                            Case SANodeStatusEnum.Filtered

                                If Not NodeColors.FilteredColor.IsEmpty Then

                                    ' Filtered parent nodes take SelectedColor instead of
                                    ' FilteredColor, and only when FilteredColor is set as well.
                                    ' If FilteredColor is empty, neither filtered parents nor
                                    ' filtered children change.
                                    If oSegmentationNode.NodeType = SANodeTypeEnum.Parent Then
                                        If Not NodeColors.SelectedColor.IsEmpty Then
                                            oSegmentationNode.BackColor = NodeColors.SelectedColor
                                        End If
                                    Else
                                        oSegmentationNode.BackColor = NodeColors.FilteredColor
                                    End If

                                End If

                            ' A status outside these four cases matches nothing and leaves the
                            ' node's colour as it was.
                            Case SANodeStatusEnum.Highlighted

                                If Not NodeColors.HighlightColor.IsEmpty Then
                                    oSegmentationNode.BackColor = NodeColors.HighlightColor
                                End If

                        End Select

                    Next oSegmentationNode
                End If
            Next oSegmentationLevel

            ' Repainting happens once, after every node has been recoloured, rather than per node.
            Refresh()

            Invalidate(True)

        End Sub

End Class
End Namespace
