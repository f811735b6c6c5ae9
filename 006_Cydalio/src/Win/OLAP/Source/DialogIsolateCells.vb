' Collects a cell-isolation rule for one pivot measure: a comparison operator chosen by radio
' buttons plus one or two numeric bounds. The constructor shows the measure caption, clears the
' first-pass flag, syncs the controls once and applies a color schema. After that, every radio or
' value text change re-runs UpdateButtonStatus, which shows the second bound only for Between and
' Outside and gates the OK button. OK and Cancel record the outcome and hide the form, so the
' caller reads DialogOk, ExpressionOperator, Value and Value2 from the still-live instance
' afterwards.
Imports Cydalio.Common
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Input

Namespace Win.OLAP.Source
Public Class DialogIsolateCells
    Implements IColorSchema

    Private mvarPivotMeasure As Cydalio.Olap.Data.PivotMeasure
    ''' <summary>
    ''' Stays True while InitializeComponent runs, so CheckedChanged and TextChanged events raised
    ''' by designer property assignments do not call UpdateButtonStatus before the constructor has
    ''' finished wiring the dialog.
    ''' </summary>
    Private mvarFirstPass As Boolean = True
    ''' <summary>
    ''' Set True only by the OK path and reset to False by Cancel or Escape, so a caller reading
    ''' DialogOk after the form hides can tell which way it was dismissed.
    ''' </summary>
    Private mvarDialogOk As Boolean

    Public Sub New(ByVal MyPivotMeasure As Cydalio.Olap.Data.PivotMeasure, ByVal myColorSchema As Constants.ColorSchemaEnum)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.mvarPivotMeasure = MyPivotMeasure
        Me.TextBoxMeasure.Text = MyPivotMeasure.Caption
        ' The flag is cleared only after the measure is stored; from here on, every handler call
        ' updates the buttons. The explicit call on the next line applies the initial state that
        ' the suppressed events skipped.
        mvarFirstPass = False
        Me.UpdateButtonStatus()
        ' KeyPreview lets OnFormKeyDown see Enter, Escape and F1 before the focused input control
        ' handles them.
        KeyPreview = True
        Me.ColorSchema = myColorSchema
    End Sub

    ''' <summary>
    ''' The getter maps VisualStyle back to a schema, so Green reads from Office2007Silver and
    ''' Violet from Office2010Black. Any unlisted style reads as Blue. A schema outside the six
    ''' setter cases leaves VisualStyle unchanged.
    ''' </summary>
    Public Property ColorSchema As Constants.ColorSchemaEnum Implements Common.IColorSchema.ColorSchema
        Get
            Dim myValue As Constants.ColorSchemaEnum

            '--------------------
            Select Case Me.VisualStyle
                Case C1.Win.C1Ribbon.VisualStyle.Custom
                    myValue = Constants.ColorSchemaEnum.Functions
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    myValue = Constants.ColorSchemaEnum.Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    myValue = Constants.ColorSchemaEnum.Black
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    myValue = Constants.ColorSchemaEnum.Green
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    myValue = Constants.ColorSchemaEnum.Office2010Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Black
                    myValue = Constants.ColorSchemaEnum.Violet
                Case Else
                    myValue = Constants.ColorSchemaEnum.Blue
            End Select
            '--------------------

            Return myValue

        End Get
        Set(ByVal MyValue As Constants.ColorSchemaEnum)
            '---------------------
            Select Case MyValue
                Case Constants.ColorSchemaEnum.Black
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
                Case Constants.ColorSchemaEnum.Blue
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                Case Constants.ColorSchemaEnum.Functions
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Custom
                Case Constants.ColorSchemaEnum.Green
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                Case Constants.ColorSchemaEnum.Office2010Blue
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                Case Constants.ColorSchemaEnum.Violet
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black
            End Select
            '---------------------

        End Set
    End Property

    ''' <summary>
    ''' Enter only accepts when ButtonOK is enabled, so the keyboard cannot bypass the range check
    ''' made in UpdateButtonStatus. Escape always cancels.
    ''' </summary>
    Private Sub OnFormKeyDown(ByVal MySender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim myKey As Keys
        Dim myControl As Boolean
        Dim myAlt As Boolean

        '--------------------
        ' Capture the KEy 
        myKey = e.KeyCode
        Select Case myKey
            Case Keys.Return
                ' ENTER Key
                myControl = Me.ButtonOK.Enabled
                If myControl Then
                    Me.OnButtonOkClick(Nothing, System.EventArgs.Empty)
                End If
            Case Keys.Escape
                ' Escape KEY
                Me.OnButtonCancelClick(Nothing, System.EventArgs.Empty)
            Case Keys.F1
                ' HELP KEY
                Me.OnButtonHelpClick(Nothing, System.EventArgs.Empty)
        End Select
        '--------------------
    End Sub

    Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        mvarDialogOk = False
        Me.Hide()
    End Sub

    Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

    End Sub

    ''' <summary>
    ''' Hide is used instead of Close, so the form and its controls stay available for the caller to
    ''' read the chosen operator and values.
    ''' </summary>
    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        mvarDialogOk = True
        Me.Hide()
    End Sub

    ReadOnly Property DialogOk As Boolean
        Get
            DialogOk = mvarDialogOk
        End Get
    End Property

    ReadOnly Property PivotMeasure As Cydalio.Olap.Data.PivotMeasure
        Get
            PivotMeasure = mvarPivotMeasure
        End Get
    End Property

    ''' <summary>
    ''' Select Case True takes the first checked radio button in the listed order. If none is
    ''' checked, the result falls back to GreaterEqual.
    ''' </summary>
    ReadOnly Property ExpressionOperator As Connectors.Olap.CVFunctionOperator
        Get
            Dim myValue As Connectors.Olap.CVFunctionOperator
            '-------------------------

            Select Case True
                Case RBEqual.Checked
                    myValue = Connectors.Olap.CVFunctionOperator.Equal
                Case RBGreater.Checked
                    myValue = Connectors.Olap.CVFunctionOperator.GreaterThan
                Case RBGreaterEqual.Checked
                    myValue = Connectors.Olap.CVFunctionOperator.GreaterEqual
                Case RBLess.Checked
                    myValue = Connectors.Olap.CVFunctionOperator.Less
                Case RBLessEqual.Checked
                    myValue = Connectors.Olap.CVFunctionOperator.LessEqual
                Case RBNotEqual.Checked
                    myValue = Connectors.Olap.CVFunctionOperator.NotEqual
                Case RBBetween.Checked
                    myValue = Connectors.Olap.CVFunctionOperator.Between
                Case RBOutside.Checked
                    myValue = Connectors.Olap.CVFunctionOperator.Outside
                Case Else
                    myValue = Connectors.Olap.CVFunctionOperator.GreaterEqual
            End Select

            '-------------------------
            ExpressionOperator = myValue
        End Get
    End Property

    ''' <summary>
    ''' Success depends on the CDbl conversion. For example, the text "12.5" converts and returns
    ''' True, while "abc" makes CDbl throw and the Catch returns False. Types in the last case
    ''' group, and any type not listed, leave the result False.
    ''' </summary>
    Private Function IsNumericVariant(ByVal VariantValue As Object) As Boolean
        Dim myValue As Boolean
        Dim myValue2 As Double
        Dim myNumeric As Boolean
        Dim myErr As System.Exception
        Dim myVariantType As VariantType

        '--------------------
        Try
            myVariantType = VarType(VariantValue)
            ' Check Variant Type  For Numeric Format
            Select Case myVariantType
                ' For a value that already converted to Double, IsNumeric is applied to that
                ' Double, so reaching this check means the value counts as numeric.
                Case VariantType.Integer, VariantType.Single, VariantType.Double, VariantType.Currency, VariantType.Decimal, VariantType.Long
                    ' Try Convertion
                    myValue2 = CDbl(VariantValue)
                    myNumeric = IsNumeric(myValue2)
                    If myNumeric Then
                        myValue = True
                    End If
                Case VariantType.String
                    ' Try Convertion
                    myValue2 = CDbl(VariantValue)
                    myNumeric = IsNumeric(myValue2)
                    If myNumeric Then
                        myValue = True
                    End If
                Case VariantType.Date, VariantType.Object, VariantType.Error, VariantType.Boolean, VariantType.Variant, VariantType.DataObject, VariantType.Byte, VariantType.Char
                    ' Such Types
            End Select
        Catch myErr
            myValue = False
        End Try

        '--------------------
        Return myValue

    End Function

    ''' <summary>
    ''' The getter parses the control's Text rather than its Value. Text that is Nothing or not
    ''' numeric yields 0.0 instead of raising an error.
    ''' </summary>
    Public Property Value As Double
        Get
            Dim myValue As Double
            Dim IsNumeric As Boolean

            '-------------------------
            myValue = 0.0#
            IsNumeric = Me.C1Value.Text IsNot Nothing AndAlso IsNumericVariant(Me.C1Value.Text)
            If IsNumeric Then
                myValue = CDbl(Me.C1Value.Text)
            End If

            '-------------------------
            Value = myValue
        End Get
        Set(ByVal Value As Double)
            Me.C1Value.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' The second bound follows the same parsing rule as Value, returning 0.0 for missing or
    ''' non-numeric text. It matters only when Between or Outside is chosen.
    ''' </summary>
    Public Property Value2 As Double
        Get
            Dim myValue As Double
            Dim IsNumeric As Boolean

            '--------------------
            myValue = 0.0#
            '  Convert When Numeric
            IsNumeric = Me.C1Value2.Text IsNot Nothing AndAlso IsNumericVariant(Me.C1Value2.Text)
            If IsNumeric Then
                myValue = CDbl(Me.C1Value2.Text)
            End If

            '--------------------
            Value2 = myValue
        End Get
        Set(ByVal Value As Double)
            Me.C1Value2.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' This one handler serves all eight operator radio buttons. It does nothing while
    ''' mvarFirstPass is set; otherwise it refreshes visibility and the OK state.
    ''' </summary>
    Private Sub OnRBCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBOutside.CheckedChanged, RBBetween.CheckedChanged, RBNotEqual.CheckedChanged, RBGreaterEqual.CheckedChanged, RBGreater.CheckedChanged, RBEqual.CheckedChanged, RBLessEqual.CheckedChanged, RBLess.CheckedChanged
        Dim myFirstPass As Boolean

        '--------------
        myFirstPass = mvarFirstPass
        If Not myFirstPass Then
            Me.UpdateButtonStatus()
            Return
        End If

        '--------------

    End Sub

    ''' <summary>
    ''' Visibility of the second bound follows the Between and Outside choices. For those two, OK
    ''' requires a strictly larger second bound: Value 10 with Value2 5 or 10 disables OK, and
    ''' Value2 15 enables it. Because non-numeric text reads as 0, text "x" with Value2 3 gives 3
    ''' &gt; 0, which enables OK.
    ''' </summary>
    Private Sub UpdateButtonStatus()
        Dim myFirst As Boolean

        '----------------------------------------
        myFirst = (Me.RBBetween.Checked OrElse Me.RBOutside.Checked)
        Me.GBValue2.Visible = myFirst
        Me.C1Value2.Visible = myFirst
        ' OK is enabled first, so a single-bound operator is always acceptable, and it is only
        ' narrowed for range operators.
        Me.ButtonOK.Enabled = True
        ' Check Error
        If myFirst Then
            Me.ButtonOK.Enabled = (Me.Value2 > Me.Value)
        End If

    End Sub

    ''' <summary>
    ''' Re-evaluates the range check as the first bound is typed, but only after construction has
    ''' cleared mvarFirstPass.
    ''' </summary>
    Private Sub C1Value_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1Value.TextChanged
        Dim myFirst As Boolean

        myFirst = Me.mvarFirstPass

        If Not myFirst Then
            Me.UpdateButtonStatus()
        End If
    End Sub

    ''' <summary>
    ''' This is the same gate as for the first bound. Editing the upper bound can switch OK on or
    ''' off for Between and Outside.
    ''' </summary>
    Private Sub C1Value2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1Value2.TextChanged
        Dim myFirst As Boolean

        '------------------------
        myFirst = Me.mvarFirstPass
        If myFirst Then
            Return
        End If

        Me.UpdateButtonStatus()

    End Sub

End Class
End Namespace
