' Maps the control's current ColorSchema to the colors used for drawing: parent text, two summary
' background shades, the summary border, summary text and a shadow. Each property is a read-only
' Select Case evaluated on every read, so nothing is cached and a schema change shows up on the
' next access. Across all six properties the schemas fall into three pairs: Clear and Purple
' return system colors that follow the user's theme, Yellow and Blue share one fixed RGB set, and
' Green and Gray share another.
Imports Cydalio.Common.Constants

Namespace BIAnalysis.Segmentation

    Public MustInherit Partial Class SegmentationControl
        Inherits SAScrollableControl

#Region " Drawing "


        ''' <summary>
        ''' Any schema outside the six listed reaches Case Else and gets SystemColors.ControlText,
        ''' the same result as Clear.
        ''' </summary>
        Public ReadOnly Property ParentForeColor() As Color
            Get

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
        ''' There is no Case Else here. For a schema outside the six listed, the Get ends without a
        ''' Return, and VB then yields the default Color, which is Color.Empty, rather than a system
        ''' color.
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
        ''' For every listed schema this returns exactly what SummaryBorderColor returns; for
        ''' example, Yellow gives (176, 180, 127) from both. Editing one table without the other
        ''' makes the second background shade and the border differ. As with SummaryBackColor1, an
        ''' unlisted schema falls through to Color.Empty.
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
        ''' These values mirror SummaryBackColor2 case by case, so the two tables must be kept in
        ''' step to preserve that match. An unlisted schema returns Color.Empty because there is no
        ''' Case Else.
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
        ''' For Yellow and Blue the text color (35, 35, 35) equals ShadowColor1 for the same
        ''' schemas. Unlisted schemas fall back to ControlText through Case Else.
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
        ''' For Green and Gray the shadow (0, 94, 75) matches ParentForeColor and SummaryForeColor.
        ''' Case Else returns ActiveCaption, so an unknown schema draws like Clear.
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
