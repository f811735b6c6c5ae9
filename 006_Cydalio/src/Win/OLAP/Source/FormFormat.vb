' Dialog for choosing a number format, either for a pivot measure or with no measure, that builds
' a .NET custom format string from the chosen type, decimal count, thousands-separator flag,
' currency symbol or custom text. Both constructors localize the button captions, select the first
' format type and call SelectedFormat, which enables only the inputs that type uses, then clear
' mvarFirstPass so later combo changes rerun SelectedFormat through the event handler. OK and
' Cancel only record the outcome and hide the form, so a caller can still read DialogOk, Format,
' FormatIndex and the other properties afterwards. ColorSchema maps the application's color schema
' enum to C1 ribbon visual styles and back.
Imports C1.Win.C1Ribbon
Imports C1.Win.C1InputPanel
Imports Cydalio.Olap.Data
Imports Cydalio.Common

Namespace Win.OLAP.Source
Public Class FormFormat
    Implements Cydalio.Common.IColorSchema

    ''' <summary>
    ''' Stays False until a button is clicked: OK sets it True and Cancel sets it False.
    ''' </summary>
    Private mvarDialogOk As Boolean
    ''' <summary>
    ''' Set only by the measure constructor, so the generic constructor leaves it Nothing.
    ''' </summary>
    Private mvarPivotMeasure As PivotMeasure

    ''' <summary>
    ''' True while a constructor runs, so that setting SelectedIndex there does not run
    ''' SelectedFormat through the change handler. The constructor calls SelectedFormat itself and
    ''' then clears this flag.
    ''' </summary>
    Private mvarFirstPass As Boolean = True
    Public Sub New(ByVal MyPivotMeasure As PivotMeasure, ByVal myColorSchema As Cydalio.Common.Constants.ColorSchemaEnum)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' If a resource lookup throws, the exception is swallowed and the captions set in the
        ' designer stay.
        Try
            Me.ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            Me.ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            Me.ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL
        Catch ex As Exception

        End Try


        mvarPivotMeasure = MyPivotMeasure

        ' Replace substitutes every "X" in the designer title with the measure caption, not just
        ' the first one.
        Me.Text = Replace(Me.Text, "X", MyPivotMeasure.Caption)

        ' Selecting index 0 (General) raises SelectedIndexChanged, but the handler returns early
        ' because mvarFirstPass is still True, hence the explicit call that follows.
        Me.cboFormatTypes.SelectedIndex = 0
        SelectedFormat()

        Me.ColorSchema = myColorSchema

        ' From here on, each combo change reaches SelectedFormat through
        ' OnComboBoxFunctionSelectedIndexChanged.
        mvarFirstPass = False
    End Sub
    Public Sub New(ByVal myColorSchema As Cydalio.Common.Constants.ColorSchemaEnum)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Try
            Me.ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            Me.ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            Me.ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL
        Catch ex As Exception

        End Try


        Me.Text = "Format"

        Me.cboFormatTypes.SelectedIndex = 0
        SelectedFormat()

        Me.ColorSchema = myColorSchema

        mvarFirstPass = False
    End Sub
    ''' <summary>
    ''' The getter maps each of six visual styles to one schema value, and any other style falls
    ''' back to Blue2007. The setter uses the reverse mapping, so each of those six schema values
    ''' round-trips unchanged.
    ''' </summary>
    Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get
            Dim colorIndex As Cydalio.Common.Constants.ColorSchemaEnum

            Select Case Me.VisualStyle
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    colorIndex = Cydalio.Common.Constants.ColorSchemaEnum.MidnightBlack

                Case C1.Win.C1Ribbon.VisualStyle.Custom
                    colorIndex = Cydalio.Common.Constants.ColorSchemaEnum.Black

                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    colorIndex = Cydalio.Common.Constants.ColorSchemaEnum.Office2007Black

                Case C1.Win.C1Ribbon.VisualStyle.Windows7
                    colorIndex = Cydalio.Common.Constants.ColorSchemaEnum.GreenLawn

                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    colorIndex = Cydalio.Common.Constants.ColorSchemaEnum.Grey

                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    colorIndex = Cydalio.Common.Constants.ColorSchemaEnum.Blue2007

                Case Else
                    colorIndex = Cydalio.Common.Constants.ColorSchemaEnum.Blue2007
            End Select
            Return colorIndex
        End Get
        Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
            ' A schema value with no matching Case leaves VisualStyle as it is.
            Select Case CInt(MyValue)
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2007Black
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    Return
                Case Cydalio.Common.Constants.ColorSchemaEnum.Blue2007
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    Return
                Case Cydalio.Common.Constants.ColorSchemaEnum.MidnightBlack
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    Return
                Case Cydalio.Common.Constants.ColorSchemaEnum.Black
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Custom
                    Return
                Case Cydalio.Common.Constants.ColorSchemaEnum.GreenLawn
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Windows7
                    Return
                Case Cydalio.Common.Constants.ColorSchemaEnum.Grey
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    Return
            End Select
        End Set
    End Property
    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property
    ''' <summary>
    ''' Raw combo index: 0 General, 1 Number, 2 Currency, 5 Percentage, 6 Scientific, 7 Custom.
    ''' Indexes 3 and 4 make Format return an empty string.
    ''' </summary>
    Public ReadOnly Property FormatIndex() As Integer
        Get
            Return Me.cboFormatTypes.SelectedIndex
        End Get
    End Property
    Public ReadOnly Property Use1000Separator() As Boolean
        Get
            Return Me.Chk1000Separator.Checked
        End Get
    End Property
    Public ReadOnly Property Format() As String
        Get
            Dim sDecimalString As String
            ' Invariant info always yields "," and ".", which are the placeholder characters of
            ' .NET custom format strings. The culture used at formatting time then replaces them
            ' with its own separators.
            Dim CurrentSystemNumberFormatInfo As System.Globalization.NumberFormatInfo = System.Globalization.NumberFormatInfo.InvariantInfo
            Dim i As Integer

            sDecimalString = String.Empty

            ' General (0) and any index without a Case return String.Empty.
            Select Case Me.cboFormatTypes.SelectedIndex
                Case 1 ' Number
                    sDecimalString = "#"
                    If Me.Chk1000Separator.Checked = True Then
                        ' "#,##0" groups digits in threes and always shows at least one digit. For
                        ' example, with the separator on and 2 decimals the result is "#" + "," +
                        ' "##0" + "." + "00" = "#,##0.00".
                        sDecimalString = sDecimalString & CurrentSystemNumberFormatInfo.NumberGroupSeparator & "##0"
                    End If
                    If Me.DecimalDigits > 0 Then
                        sDecimalString = sDecimalString & CurrentSystemNumberFormatInfo.NumberDecimalSeparator
                        For i = 1 To Me.DecimalDigits
                            sDecimalString = sDecimalString & "0"
                        Next
                    End If
                Case 2 ' Currency
                    sDecimalString = "#"
                    If Me.Chk1000Separator.Checked = True Then
                        sDecimalString = sDecimalString & CurrentSystemNumberFormatInfo.NumberGroupSeparator & "##0"
                    End If
                    If Me.DecimalDigits > 0 Then
                        sDecimalString = sDecimalString & CurrentSystemNumberFormatInfo.NumberDecimalSeparator
                        For i = 1 To Me.DecimalDigits
                            sDecimalString = sDecimalString & "0"
                        Next
                    End If
                    ' The symbol is appended after a space, so "$" with 2 decimals and the
                    ' separator on gives "#,##0.00 $".
                    If Not String.IsNullOrEmpty(Me.cboSymbol.Text) Then
                        sDecimalString = sDecimalString & " " & Me.cboSymbol.Text
                    End If
                Case 5, 6 ' Percentage, Scientific
                    ' With 1 decimal this gives "0.0%" or "0.0E+00". The % specifier multiplies the
                    ' value by 100.
                    sDecimalString = "0"
                    If Me.DecimalDigits > 0 Then
                        sDecimalString = sDecimalString & CurrentSystemNumberFormatInfo.NumberDecimalSeparator
                        For i = 1 To Me.DecimalDigits
                            sDecimalString = sDecimalString & "0"
                        Next
                    End If
                    sDecimalString = sDecimalString & If(Me.cboFormatTypes.SelectedIndex = 5, "%", "E+00")
                Case 7 ' Custom
                    ' Custom returns the textbox content exactly as typed.
                    sDecimalString = Me.txtTypes.Text
            End Select

            Format = sDecimalString
        End Get
    End Property
    Public ReadOnly Property DecimalDigits() As Integer
        Get
            ' CInt rounds a fractional control value rather than truncating it.
            Return CInt(Me.NUDDecimals.Value)
        End Get
    End Property
    ''' <summary>
    ''' Resets the sample and disables every option control, then enables only the ones the chosen
    ''' type uses. Indexes 3 and 4 leave everything disabled, and every type except General shows
    ''' the digit sample.
    ''' </summary>
    Private Sub SelectedFormat()
        ' Index -1 means no selection, in which case the controls keep their current state.
        If Me.cboFormatTypes.SelectedIndex < 0 Then Return

        Me.lblSample.Text = "1234567890"
        Me.NUDDecimals.Enabled = False
        Me.cboSymbol.Enabled = False
        Me.txtTypes.Enabled = False
        Me.Chk1000Separator.Enabled = False

        Select Case Me.cboFormatTypes.SelectedIndex
            Case 1 ' Number
                Me.NUDDecimals.Enabled = True
                Me.Chk1000Separator.Enabled = True
            Case 2 ' Currency
                Me.NUDDecimals.Enabled = True
                Me.Chk1000Separator.Enabled = True
                Me.cboSymbol.Enabled = True
            Case 6 ' Scientific
                Me.NUDDecimals.Enabled = True
            Case 0 ' General
                Me.lblSample.Text = "General format cells have no specific format."
            Case 7 ' Custom
                Me.txtTypes.Enabled = True
            Case 5 ' Percentage
                Me.NUDDecimals.Enabled = True
        End Select
    End Sub
    ''' <summary>
    ''' Hide rather than Close keeps the controls alive, so the result properties can still be read
    ''' after the dialog returns.
    ''' </summary>
    Private Sub ButtonOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        mvarDialogOk = True
        Me.Hide()
    End Sub
    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        mvarDialogOk = False
        Me.Hide()
    End Sub
    Private Sub ButtonHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
    End Sub

    ''' <summary>
    ''' Skips events raised while a constructor is running and events raised when the selection is
    ''' cleared to -1.
    ''' </summary>
    Private Sub OnComboBoxFunctionSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboFormatTypes.SelectedIndexChanged
        Dim validOption As Boolean
        If mvarFirstPass Then Return

        validOption = Me.cboFormatTypes.SelectedIndex >= 0
        If Not validOption Then Return

        SelectedFormat()
    End Sub
End Class
End Namespace
