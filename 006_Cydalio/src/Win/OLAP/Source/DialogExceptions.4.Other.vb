' Left out: the edit constructor New(measure, exception, scheme) and the value inputs of another dialog model (TxtValue/TxtValue2, LocalizeStrings, Lbl* labels); the ribbon's Exceptions Edit opens the edit constructor written over this dialog's controls in DialogExceptions.Gaps.vb.
Imports Cydalio.Win.OLAP.Controls
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports C1.Win.C1Ribbon
Imports C1.Win.C1SuperTooltip

Namespace Win.OLAP.Source
    Partial Public Class DialogExceptions
        Inherits C1RibbonForm

        ''' <summary>
        ''' mvarFirstPass stays True while the controls are localised, laid out and set from the
        ''' exception. It turns False before InitializeControls loads the values and before key
        ''' preview and the colour schema are set.
        ''' </summary>
        Public Sub New(ByVal MyPivotMeasure As PivotMeasure, ByVal MyException As PivotException, ByVal myColorSchema As Constants.ColorSchemaEnum)
            InitializeComponent()
            mvarFirstPass = True
            SetLocalization()
            InitializeLayout()
            mvarPivotMeasure = MyPivotMeasure
            ' Replace swaps every "X" in the caption template for the measure's caption. For
            ' example, "Exception X" with caption "Sales" becomes "Exception Sales"; any other
            ' capital X in the template is replaced too.
            Me.Text = Replace(Me.Text, "X", MyPivotMeasure.Caption)
            mvarException = MyException
            TxtName.Text = mvarException.Name
            ' Both boxes are widened to the full Decimal range, so any value that converts with
            ' CDec can be shown without clamping.
            TxtValue.Minimum = Decimal.MinValue
            TxtValue.Maximum = Decimal.MaxValue
            TxtValue2.Minimum = Decimal.MinValue
            TxtValue2.Maximum = Decimal.MaxValue
            SetConnector(mvarException)
            mvarFirstPass = False
            InitializeControls()
            Me.KeyPreview = True
            ColorSchema = myColorSchema
        End Sub
        ''' <summary>
        ''' Reads TxtValue: Nothing gives 0, a value that IsNumericVariant accepts is converted with
        ''' CDbl, and anything else leaves Ret at its default of 0. The setter's CDec throws
        ''' OverflowException for a Double beyond Decimal's range, for example 1E30.
        ''' </summary>
        Public Property Value() As Double
            Get
                Dim Ret As Double

                If TxtValue.Value Is Nothing Then
                    Ret = 0
                ElseIf IsNumericVariant(TxtValue.Value) Then
                    Ret = CDbl(TxtValue.Value)
                End If
                Return Ret
            End Get
            Set(ByVal Value As Double)
                TxtValue.Value = CDec(Value)
            End Set
        End Property
        ''' <summary>
        ''' Same rules as Value, applied to TxtValue2.
        ''' </summary>
        Public Property Value2() As Double
            Get
                Dim Ret As Double

                If TxtValue2.Value Is Nothing Then
                    Ret = 0
                ElseIf IsNumericVariant(TxtValue2.Value) Then
                    Ret = CDbl(TxtValue2.Value)
                End If
                Return Ret
            End Get
            Set(ByVal Value As Double)
                TxtValue2.Value = CDec(Value)
            End Set
        End Property
        ''' <summary>
        ''' Labels for the second value reuse the first value's strings, with " 2" appended to
        ''' LblValue2; the percent options add " %". If one assignment throws, the remaining
        ''' controls keep their designer text, because the exception is swallowed.
        ''' </summary>
        Private Sub SetLocalization()
            Try
                LblTitle.Text = LocalizeStrings.IDS_TXTDIALOGEXCEPTION_CAPTION
                LblConnector.Text = LocalizeStrings.IDS_TXTDIALOGEXCEPTION_COMBOSELTEXT_LABEL
                LblValue.Text = LocalizeStrings.IDS_TXTDIALOGEXCEPTIONVALUE_LABEL
                LblValue2.Text = LocalizeStrings.IDS_TXTDIALOGEXCEPTIONVALUE_LABEL & " 2"
                LblContext.Text = LocalizeStrings.IDS_BERECHNUNGSKONTEXT
                LblCharPercent.Text = LocalizeStrings.IDS_TXTDIALOGEXCEPTION_CHARPERCENT_LABEL
                LblCharPercent2.Text = LocalizeStrings.IDS_TXTDIALOGEXCEPTION_CHARPERCENT_LABEL
                LblCharAsterisk.Text = LocalizeStrings.IDS_TXTDIALOGEXCEPTION_CHARASTERISK_LABEL
                LblCharAsterisk2.Text = LocalizeStrings.IDS_TXTDIALOGEXCEPTION_CHARASTERISK_LABEL
                LblCharQuestionMark.Text = LocalizeStrings.IDS_TXTDIALOGEXCEPTION_CHARQUESTIONMARK_LABEL
                LblCharQuestionMark2.Text = LocalizeStrings.IDS_TXTDIALOGEXCEPTION_CHARQUESTIONMARK_LABEL
                LblCharHash.Text = LocalizeStrings.IDS_TXTDIALOGEXCEPTION_CHARHASH_LABEL
                LblCharHash2.Text = LocalizeStrings.IDS_TXTDIALOGEXCEPTION_CHARHASH_LABEL
                LblCharBrackets.Text = LocalizeStrings.IDS_TXTDIALOGEXCEPTION_CHARBRACKETS_LABEL
                LblCharBrackets2.Text = LocalizeStrings.IDS_TXTDIALOGEXCEPTION_CHARBRACKETS_LABEL
                LblCharBracketsNot.Text = LocalizeStrings.IDS_TXTDIALOGEXCEPTION_CHARBRACKETSNOT_LABEL
                LblCharBracketsNot2.Text = LocalizeStrings.IDS_TXTDIALOGEXCEPTION_CHARBRACKETSNOT_LABEL
                GrpOptions.Text = LocalizeStrings.IDS_TXTDIALOGEXCEPTION_OPTIONS_LABEL
                BtnOk.Text = LocalizeStrings.IDS_OKBUTTON_CAPTION
                BtnCancel.Text = LocalizeStrings.IDS_CANCELBUTTON_CAPTION
                OptBetween.Text = LocalizeStrings.IDS_TXTDIALOGEXCEPTION_BETWEEN
                OptNotBetween.Text = LocalizeStrings.IDS_TXTDIALOGEXCEPTION_NOTBETWEEN
                OptTop.Text = LocalizeStrings.IDS_TXTDIALOGEXCEPTION_TOP
                OptTopPercent.Text = LocalizeStrings.IDS_TXTDIALOGEXCEPTION_TOP & " %"
                OptBottom.Text = LocalizeStrings.IDS_TXTDIALOGEXCEPTION_BOTTOM
                OptBottomPercent.Text = LocalizeStrings.IDS_TXTDIALOGEXCEPTION_BOTTOM & " %"
                OptAboveAverage.Text = LocalizeStrings.IDS_TXTDIALOGEXCEPTION_ABOVEAVERAGE
                OptBelowAverage.Text = LocalizeStrings.IDS_TXTDIALOGEXCEPTION_BELOWAVERAGE

            Catch ex As Exception
            End Try

        End Sub
        ''' <summary>
        ''' The range Integer To Currency covers the VariantType values 3 to 6 (Integer, Single,
        ''' Double, Currency), plus Decimal and Long. Short and Byte fall outside every case and
        ''' give False.
        ''' </summary>
        Private Function IsNumericVariant(ByVal VariantValue As Object) As Boolean
            Dim Ret As Boolean
            Dim VType As VariantType
            Dim Num As Double
            Dim IsNum As Boolean
            Try
                VType = VarType(VariantValue)
                Select Case VType
                    Case VariantType.Integer To VariantType.Currency, VariantType.Decimal, VariantType.Long
                        Num = CDbl(VariantValue)
                        IsNum = IsNumeric(Num)
                        If IsNum Then
                            Ret = True
                        End If
                    Case VariantType.String
                        ' CDbl parses the text with the current culture and throws for non-numeric
                        ' text; the Catch turns that into False. IsNumeric on a Double that
                        ' converted is always True.
                        Num = CDbl(VariantValue)
                        IsNum = IsNumeric(Num)
                        If IsNum Then
                            Ret = True
                        End If
                End Select
            Catch ex As Exception
                Ret = False
            End Try
            Return Ret
        End Function
        ''' <summary>
        ''' Runs after the constructor clears mvarFirstPass. CDec throws OverflowException when a
        ''' stored value lies beyond Decimal's range.
        ''' </summary>
        Private Sub InitializeControls()
            TxtValue.Value = CDec(PivotException.Value)
            TxtValue2.Value = CDec(PivotException.Value2)
        End Sub

End Class
End Namespace
