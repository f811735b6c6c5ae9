' Keyboard shortcuts, colour-schema mapping and colour and font pickers for this dialog form.
' Enter, Escape and F1 call the same OK, Cancel and Help handlers the buttons use, so keyboard and
' mouse follow one path. ColorSchema translates between the application's schema enum and the
' visual styles of the ribbon form and MainInputPanel. The picker handlers share ColorDialog1 and
' FontDialog1. They store a chosen colour in a text box's BackColor or a chosen font in a text
' box's Font, and call SetChanged only when the user accepts.
Imports Cydalio.Common

Namespace Win.OLAP.Source
Partial Public Class DialogExceptions
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema








    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter obeys the OK button's enabled state, so a key press cannot accept the
                ' dialog while the button itself cannot be clicked.
                If Not ButtonOK.Enabled Then
                    Exit Sub
                End If

                OnButtonOkClick(Nothing, System.EventArgs.Empty)

            Case Keys.Escape
                OnButtonCancelClick(Nothing, System.EventArgs.Empty)

            Case Keys.F1
                OnButtonHelpClick(Nothing, System.EventArgs.Empty)
        End Select
    End Sub

#Region "IColorSchema implementation"
    Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            ' The getter reverses the setter for the six schemas the setter handles. For example,
            ' setting Black selects Office2010Blue, so Office2010Blue reads back as Black. Any
            ' other VisualStyle reads as Blue.
            Select Case CInt(Me.VisualStyle)
                Case C1.Win.C1Ribbon.VisualStyle.Custom
                    Return Cydalio.Common.Constants.ColorSchemaEnum.Silver
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    Return Cydalio.Common.Constants.ColorSchemaEnum.Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    Return Cydalio.Common.Constants.ColorSchemaEnum.Olive
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    Return Cydalio.Common.Constants.ColorSchemaEnum.Summer2009
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    Return Cydalio.Common.Constants.ColorSchemaEnum.Black
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                    Return Cydalio.Common.Constants.ColorSchemaEnum.Aqua
                Case Else
                    Return Cydalio.Common.Constants.ColorSchemaEnum.Blue
            End Select
        End Get
        Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
            ' Only the six listed schemas change anything, and any other value leaves both styles
            ' as they were. The form and MainInputPanel are always set as a pair so their looks
            ' match. Silver pairs the Custom form style with the System panel style.
            Select Case CInt(MyValue)
                Case Cydalio.Common.Constants.ColorSchemaEnum.Blue
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    Me.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Blue

                Case Cydalio.Common.Constants.ColorSchemaEnum.Olive
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    Me.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Silver

                Case Cydalio.Common.Constants.ColorSchemaEnum.Silver
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Custom
                    Me.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.System

                Case Cydalio.Common.Constants.ColorSchemaEnum.Black
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    Me.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Blue

                Case Cydalio.Common.Constants.ColorSchemaEnum.Aqua
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                    Me.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Silver

                Case Cydalio.Common.Constants.ColorSchemaEnum.Summer2009
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    Me.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Black
            End Select
        End Set
    End Property
#End Region

    Private Sub OnLabelSelectMaximumBorderColorHeader(ByVal sender As Object, ByVal e As EventArgs)
        Dim blnResult As Boolean

        ' ColorDialog1 is shared by every colour handler, so it is seeded with this colour
        ' each time; otherwise it would open on the last colour picked elsewhere.
        ColorDialog1.FullOpen = True
        ColorDialog1.Color = txtMaximumBorderColor.BackColor

        ' ShowDialog blocks until the dialog closes. Only OK is treated as acceptance, so Cancel
        ' or closing the window keeps the old colour and does not mark the dialog as changed.
        blnResult = (ColorDialog1.ShowDialog() = DialogResult.OK)

        If blnResult Then
            txtMaximumBorderColor.BackColor = ColorDialog1.Color
            SetChanged()
        End If
    End Sub
    Private Sub OnLabelSelectMinimumFontHeader(ByVal sender As Object, ByVal e As EventArgs)
        Dim blnResult As Boolean

        ' Seeding FontDialog1 with the box's current font makes the dialog open on the last
        ' accepted choice for this field.
        FontDialog1.Font = txtMinimumFont.Font
        ' Any result other than Cancel counts as acceptance here, unlike the colour handlers,
        ' which require OK.
        blnResult = (FontDialog1.ShowDialog <> DialogResult.Cancel)

        If blnResult Then
            ' The box shows the family name as its text and is drawn in the whole chosen font,
            ' including size and style, so it previews the selection.
            txtMinimumFont.Text = FontDialog1.Font.FontFamily.Name
            txtMinimumFont.Font = FontDialog1.Font
            SetChanged()
        End If
    End Sub
    Private Sub OnLabelSelectMinimumbackColorHeader(ByVal sender As Object, ByVal e As EventArgs)
        Dim blnResult As Boolean

        ColorDialog1.FullOpen = True
        ColorDialog1.Color = txtMinimumBackColor.BackColor
        blnResult = (ColorDialog1.ShowDialog = DialogResult.OK)

        If blnResult Then
            txtMinimumBackColor.BackColor = ColorDialog1.Color
            SetChanged()
        End If
    End Sub
    Private Sub OnLabelSelectMinimumForeColorHeader(ByVal sender As Object, ByVal e As EventArgs)
        Dim blnResult As Boolean

        ColorDialog1.FullOpen = True
        ' The fore colour is kept in this box's BackColor, as the other colours are, so the box
        ' works as a colour swatch rather than restyling its text.
        ColorDialog1.Color = txtMinimumForeColor.BackColor
        blnResult = (ColorDialog1.ShowDialog = DialogResult.OK)

        If blnResult Then
            txtMinimumForeColor.BackColor = ColorDialog1.Color
            SetChanged()
        End If
    End Sub
    Private Sub OnLabelSelectMinimumBorderColorHeader(ByVal sender As Object, ByVal e As EventArgs)
        Dim blnResult As Boolean

        ColorDialog1.FullOpen = True
        ColorDialog1.Color = txtMinimumBorderColor.BackColor
        blnResult = (ColorDialog1.ShowDialog = DialogResult.OK)

        If blnResult Then
            ' SetChanged runs only after an accepted pick, so reopening the dialog and cancelling
            ' does not flag the dialog as modified.
            txtMinimumBorderColor.BackColor = ColorDialog1.Color
            SetChanged()
        End If
    End Sub

End Class
End Namespace
