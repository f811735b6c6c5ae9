' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common.Constants

Namespace BIAnalysis.Segmentation
    Public MustInherit Partial Class SegmentationControl

' Moved out of SegmentationControl.4.vb: the node colour lookups (nothing outside the pending draw pieces reads them) use attribute,
' level and total palettes and a ParentNodeType that exist nowhere in this program.

        Default Public ReadOnly Property NodeBackColor1(ByVal MyNode As SegmentationNode) As System.Drawing.Color

            Get

                ' A root node is coloured by its own NodeType minus 2: 0 is Summary, 1 Attribute,
                ' 2 Total and 3 Level. For example, a type value of 4 gives 2, which is Total. Any
                ' other value matches no case, and the property returns the default Color,
                ' Color.Empty.
                If MyNode.ParentNode Is Nothing Then

                    Select Case MyNode.NodeType - 2

                        Case 0
                            NodeBackColor1 = Me.SummaryBackColor1

                        Case 1
                            NodeBackColor1 = Me.AttributeBackColor1

                        Case 2
                            NodeBackColor1 = Me.TotalBackColor1

                        Case 3
                            NodeBackColor1 = Me.LevelBackColor1

                    End Select

                ElseIf MyNode.ParentNodeType <> SANodeTypeEnum.None Then

                    ' A child node whose ParentNodeType is set takes its parent type's palette.
                    ' With the same minus-2 mapping, it shares its parent's back colours whatever
                    ' its own type.
                    Select Case MyNode.ParentNodeType - 2

                        Case 0
                            NodeBackColor1 = Me.SummaryBackColor1

                        Case 1
                            NodeBackColor1 = Me.AttributeBackColor1

                        Case 2
                            NodeBackColor1 = Me.TotalBackColor1

                        Case 3
                            NodeBackColor1 = Me.LevelBackColor1

                    End Select

                Else

                    ' A child whose ParentNodeType is None falls back to its own NodeType.
                    Select Case MyNode.NodeType - 2

                        Case 0
                            NodeBackColor1 = Me.SummaryBackColor1

                        Case 1
                            NodeBackColor1 = Me.AttributeBackColor1

                        Case 2
                            NodeBackColor1 = Me.TotalBackColor1

                        Case 3
                            NodeBackColor1 = Me.LevelBackColor1

                    End Select

                End If


            End Get
        End Property

        ''' <summary>
        ''' This mirrors NodeBackColor1 case for case, including the root, parent-type and own-type
        ''' choice, but reads the ...BackColor2 palette.
        ''' </summary>
        Public ReadOnly Property NodeBackColor2(ByVal MyNode As SegmentationNode) As System.Drawing.Color

            Get

                If MyNode.ParentNode Is Nothing Then

                    Select Case MyNode.NodeType - 2

                        Case 0
                            NodeBackColor2 = Me.SummaryBackColor2

                        Case 1
                            NodeBackColor2 = Me.AttributeBackColor2

                        Case 2
                            NodeBackColor2 = Me.TotalBackColor2

                        Case 3
                            NodeBackColor2 = Me.LevelBackColor2

                    End Select

                ElseIf MyNode.ParentNodeType <> SANodeTypeEnum.None Then

                    Select Case MyNode.ParentNodeType - 2

                        Case 0
                            NodeBackColor2 = Me.SummaryBackColor2

                        Case 1
                            NodeBackColor2 = Me.AttributeBackColor2

                        Case 2
                            NodeBackColor2 = Me.TotalBackColor2

                        Case 3
                            NodeBackColor2 = Me.LevelBackColor2

                    End Select

                Else

                    Select Case MyNode.NodeType - 2

                        Case 0
                            NodeBackColor2 = Me.SummaryBackColor2

                        Case 1
                            NodeBackColor2 = Me.AttributeBackColor2

                        Case 2
                            NodeBackColor2 = Me.TotalBackColor2

                        Case 3
                            NodeBackColor2 = Me.LevelBackColor2

                    End Select

                End If


            End Get
        End Property

        ''' <summary>
        ''' Border colour uses only the node's own NodeType and ignores ParentNodeType. A child of a
        ''' Summary node can therefore get Summary back colours but the border of its own type.
        ''' </summary>
        Public ReadOnly Property NodeBorderColor(ByVal MyNode As SegmentationNode) As System.Drawing.Color

            Get


                Select Case MyNode.NodeType - 2

                    Case 0

                        NodeBorderColor = Me.SummaryBorderColor

                    Case 1

                        NodeBorderColor = Me.AttributeBorderColor

                    Case 2
                        NodeBorderColor = Me.TotalBorderColor

                    Case 3
                        NodeBorderColor = Me.LevelBorderColor

                End Select


            End Get
        End Property

        ''' <summary>
        ''' Same own-type mapping as NodeBorderColor. Type values outside 2 to 5 return the default
        ''' Color.
        ''' </summary>
        Public ReadOnly Property NodeForeColor(ByVal MyNode As SegmentationNode) As System.Drawing.Color

            Get

                Select Case MyNode.NodeType - 2

                    Case 0

                        NodeForeColor = Me.SummaryForeColor

                    Case 1

                        NodeForeColor = Me.AttributeForeColor

                    Case 2
                        NodeForeColor = Me.TotalForeColor


                    Case 3
                        NodeForeColor = Me.LevelForeColor

                End Select
            End Get
        End Property

End Class
End Namespace
