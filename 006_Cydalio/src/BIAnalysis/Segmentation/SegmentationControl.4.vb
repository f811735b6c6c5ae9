Imports Cydalio.Common.Constants

Namespace BIAnalysis.Segmentation

    Public MustInherit Partial Class SegmentationControl
        Inherits SAScrollableControl

#Region " Drawing "


        Public ReadOnly Property ParentForeColor() As Color
            Get

                ' Schemes come in identical pairs: Clear and Purple, Yellow and Blue, Green and
                ' Gray. This pairing holds in every scheme property in this region, and changing
                ' one member of a pair does not change the other.
                Select Case ColorSchema
                    Case ColorSchemaEnum.Clear
                        Return SystemColors.ControlText
                    Case ColorSchemaEnum.Yellow
                        Return Color.FromArgb(118, 122, 103)

                    Case ColorSchemaEnum.Green
                        Return Color.FromArgb(0, 94, 75)
                    Case ColorSchemaEnum.Purple
                        Return SystemColors.ControlText

                    Case ColorSchemaEnum.Blue
                        Return Color.FromArgb(118, 122, 103)
                    Case ColorSchemaEnum.Gray
                        Return Color.FromArgb(0, 94, 75)
                    Case Else
                        Return SystemColors.ControlText

                End Select

            End Get
        End Property

        ''' <summary>
        ''' There is no Case Else, so a scheme outside the six listed returns Color.Empty rather
        ''' than a fallback colour.
        ''' </summary>
        Public ReadOnly Property SummaryBackColor1() As System.Drawing.Color
            Get

                Select Case ColorSchema
                    Case ColorSchemaEnum.Clear
                        Return SystemColors.Info
                    Case ColorSchemaEnum.Yellow
                        Return Color.FromArgb(201, 207, 172)
                    Case ColorSchemaEnum.Green
                        Return Color.FromArgb(0, 94, 75)
                    Case ColorSchemaEnum.Purple
                        Return SystemColors.Info
                    Case ColorSchemaEnum.Blue
                        Return Color.FromArgb(201, 207, 172)
                    Case ColorSchemaEnum.Gray
                        Return Color.FromArgb(0, 94, 75)
                End Select

            End Get
        End Property


        ''' <summary>
        ''' Like SummaryBackColor1, there is no Case Else, so an unlisted scheme returns
        ''' Color.Empty.
        ''' </summary>
        Public ReadOnly Property SummaryBackColor2() As System.Drawing.Color
            Get

                Select Case ColorSchema
                    Case ColorSchemaEnum.Clear
                        Return SystemColors.ControlDark
                    Case ColorSchemaEnum.Yellow
                        Return Color.FromArgb(176, 180, 127)
                    Case ColorSchemaEnum.Green
                        Return Color.FromArgb(0, 150, 106)
                    Case ColorSchemaEnum.Purple
                        Return SystemColors.ControlDark
                    Case ColorSchemaEnum.Blue
                        Return Color.FromArgb(176, 180, 127)
                    Case ColorSchemaEnum.Gray
                        Return Color.FromArgb(0, 150, 106)
                End Select

            End Get
        End Property


        ''' <summary>
        ''' For every scheme this returns the same value as SummaryBackColor2, so the border matches
        ''' the gradient's second stop.
        ''' </summary>
        Public ReadOnly Property SummaryBorderColor() As System.Drawing.Color
            Get
                Select Case ColorSchema
                    Case ColorSchemaEnum.Clear
                        Return SystemColors.ControlDark
                    Case ColorSchemaEnum.Yellow
                        Return Color.FromArgb(176, 180, 127)

                    Case ColorSchemaEnum.Green
                        Return Color.FromArgb(0, 150, 106)
                    Case ColorSchemaEnum.Purple
                        Return SystemColors.ControlDark

                    Case ColorSchemaEnum.Blue

                        Return Color.FromArgb(176, 180, 127)
                    Case ColorSchemaEnum.Gray
                        Return Color.FromArgb(0, 150, 106)
                End Select
            End Get
        End Property


        ''' <summary>
        ''' Case Else falls back to the system ControlText colour, so unlisted schemes still get a
        ''' colour instead of Color.Empty.
        ''' </summary>
        Public ReadOnly Property SummaryForeColor() As System.Drawing.Color
            Get
                Select Case ColorSchema
                    Case ColorSchemaEnum.Clear
                        Return SystemColors.ControlText
                    Case ColorSchemaEnum.Yellow
                        Return Color.FromArgb(35, 35, 35)

                    Case ColorSchemaEnum.Green
                        Return Color.FromArgb(0, 94, 75)
                    Case ColorSchemaEnum.Purple
                        Return SystemColors.ControlText

                    Case ColorSchemaEnum.Blue


                        Return Color.FromArgb(35, 35, 35)
                    Case ColorSchemaEnum.Gray
                        Return Color.FromArgb(0, 94, 75)
                    Case Else
                        Return SystemColors.ControlText
                End Select

            End Get
        End Property

        ''' <summary>
        ''' Default property, so indexing the control with a node, as control(node), yields this
        ''' first gradient colour. If no type case matches, nothing is assigned and the property
        ''' returns Color.Empty, the default Color value.
        ''' </summary>
        Default Public ReadOnly Property NodeBackColor1(ByVal MyNode As SegmentationNode) As System.Drawing.Color

            Get

                ' MyNode must not be Nothing, because reading Parent on it throws
                ' NullReferenceException.
                If MyNode.Parent Is Nothing Then

                    ' NodeType minus 2 maps types 2 to 5 onto the summary, attribute, total and
                    ' level palettes. Any other type falls through to Color.Empty.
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

                    ' A child whose parent has a type takes its fill from the parent's type, not
                    ' its own. For example, a node of type 2 under a parent of type 3 draws with
                    ' attribute colours.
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

                    ' Only children whose ParentNodeType is None use their own type, the same as
                    ' the root case.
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
        ''' Picks the palette by the same parent-or-own-type rule as NodeBackColor1, so both
        ''' gradient stops of a node always come from one palette.
        ''' </summary>
        Public ReadOnly Property NodeBackColor2(ByVal MyNode As SegmentationNode) As System.Drawing.Color

            Get

                If MyNode.Parent Is Nothing Then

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
        ''' Unlike the fill colours, the border always follows the node's own type, even when its
        ''' fill follows the parent's type.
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
        ''' Text colour also follows the node's own type, so it can come from a different palette
        ''' than the fill. Types outside 2 to 5 return Color.Empty.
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

        ''' <summary>
        ''' Clear, Purple and unlisted schemes use the system ActiveCaption colour, which follows
        ''' the Windows settings. The other four schemes use fixed RGB values.
        ''' </summary>
        Public ReadOnly Property ShadowColor1() As System.Drawing.Color
            Get
                Select Case ColorSchema
                    Case ColorSchemaEnum.Clear
                        Return SystemColors.ActiveCaption
                    Case ColorSchemaEnum.Yellow
                        Return Color.FromArgb(35, 35, 35)

                    Case ColorSchemaEnum.Green
                        Return Color.FromArgb(0, 94, 75)
                    Case ColorSchemaEnum.Purple
                        Return SystemColors.ActiveCaption

                    Case ColorSchemaEnum.Blue
                        Return Color.FromArgb(35, 35, 35)
                    Case ColorSchemaEnum.Gray
                        Return Color.FromArgb(0, 94, 75)
                    Case Else
                        Return SystemColors.ActiveCaption

                End Select
            End Get
        End Property

#End Region


    End Class

End Namespace
