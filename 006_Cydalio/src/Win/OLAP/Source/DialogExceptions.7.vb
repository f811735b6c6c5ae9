' Shared helpers for the DialogExceptions form that take and return plain Object values, cast them
' with DirectCast to the concrete form, Windows Forms, C1 input panel, ribbon or pivot type, and
' then read or write a single member. The accessor helpers hand out the form's maximum-range font,
' color and preview controls. The layout, event and form helpers set control properties, attach or
' detach handlers and drive form setup. The resource helpers return localized captions, and the
' value helpers read measure bounds and exception styling. No helper keeps state of its own, and
' every argument that goes through DirectCast must already have the cast type at run time, or an
' InvalidCastException is raised.
Imports System.ComponentModel
Imports Cydalio.Common.Constants
Imports Cydalio.Olap.Data

Namespace Win.OLAP.Source
Partial Public Class DialogExceptions
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Control Accessors "
    ''' <summary>
    ''' Each accessor needs a DialogExceptions instance as target and returns one of its control
    ''' fields boxed as Object, so the caller must cast the result back before using it. A Nothing
    ''' target passes DirectCast but then fails with NullReferenceException on the field read.
    ''' </summary>
    Friend Shared Function GetTxtMaximumFont(ByVal target As Object) As Object
        Return DirectCast(target, DialogExceptions).txtMaximumFont
    End Function

    Friend Shared Function GetBtnSelectMaximumFont(ByVal target As Object) As Object
        Return DirectCast(target, DialogExceptions).btnSelectMaximumFont
    End Function

    Friend Shared Function GetLabelMaxBackColor(ByVal target As Object) As Object
        Return DirectCast(target, DialogExceptions).LabelMaxBackColor
    End Function

    Friend Shared Function GetTxtMaximumBackColor(ByVal target As Object) As Object
        Return DirectCast(target, DialogExceptions).txtMaximumBackColor
    End Function

    Friend Shared Function GetBtnSelectMaximumBackColor(ByVal target As Object) As Object
        Return DirectCast(target, DialogExceptions).btnSelectMaximumBackColor
    End Function

    Friend Shared Function GetLabelMaxForeColor(ByVal target As Object) As Object
        Return DirectCast(target, DialogExceptions).LabelMaxForeColor
    End Function

    Friend Shared Function GetTxtMaximumForeColor(ByVal target As Object) As Object
        Return DirectCast(target, DialogExceptions).txtMaximumForeColor
    End Function

    Friend Shared Function GetBtnSelectMaximumForeColor(ByVal target As Object) As Object
        Return DirectCast(target, DialogExceptions).btnSelectMaximumForeColor
    End Function

    Friend Shared Function GetLabelMaxBorderColor(ByVal target As Object) As Object
        Return DirectCast(target, DialogExceptions).LabelMaxBorderColor
    End Function

    Friend Shared Function GetTxtMaximumBorderColor(ByVal target As Object) As Object
        Return DirectCast(target, DialogExceptions).txtMaximumBorderColor
    End Function

    Friend Shared Function GetBtnSelectMaximumBorderColor(ByVal target As Object) As Object
        Return DirectCast(target, DialogExceptions).btnSelectMaximumBorderColor
    End Function

    Friend Shared Function GetInputSeparator4(ByVal target As Object) As Object
        Return DirectCast(target, DialogExceptions).InputSeparator4
    End Function

    Friend Shared Function GetLabelMaxPreview(ByVal target As Object) As Object
        Return DirectCast(target, DialogExceptions).LabelMaxPreview
    End Function

    ''' <summary>
    ''' This accessor and LabelMaxPreview return the preview pair that sits below the maximum font
    ''' and color rows in this group of accessors.
    ''' </summary>
    Friend Shared Function GetTxtPreviewMaximum(ByVal target As Object) As Object
        Return DirectCast(target, DialogExceptions).txtPreviewMaximum
    End Function
#End Region

#Region " Layout Helpers "
    ''' <summary>
    ''' Each layout helper casts to the narrowest type that owns the property. Location, size and
    ''' tab index therefore work on any Control subclass, while the input-panel setters need the
    ''' matching InputComponent subclass.
    ''' </summary>
    Friend Shared Sub SetControlLocation(ByVal target As Object, ByVal value As System.Drawing.Point)
        DirectCast(target, System.Windows.Forms.Control).Location = value
    End Sub

    Friend Shared Sub SetControlSize(ByVal target As Object, ByVal value As System.Drawing.Size)
        DirectCast(target, System.Windows.Forms.Control).Size = value
    End Sub

    Friend Shared Sub SetControlTabIndex(ByVal target As Object, ByVal value As Integer)
        DirectCast(target, System.Windows.Forms.Control).TabIndex = value
    End Sub

    Friend Shared Sub SetInputComponentName(ByVal target As Object, ByVal value As Object)
        ' The value must already be a String or Nothing. DirectCast does not call ToString, so a
        ' boxed Integer throws InvalidCastException instead of becoming text, and the same rule
        ' holds for every String-typed setter in this class.
        DirectCast(target, C1.Win.C1InputPanel.InputComponent).Name = DirectCast(value, String)
    End Sub

    Friend Shared Sub SetGroupHeaderText(ByVal target As Object, ByVal value As Object)
        DirectCast(target, C1.Win.C1InputPanel.InputGroupHeader).Text = DirectCast(value, String)
    End Sub

    Friend Shared Sub SetInputLabelText(ByVal target As Object, ByVal value As Object)
        DirectCast(target, C1.Win.C1InputPanel.InputLabel).Text = DirectCast(value, String)
    End Sub

    Friend Shared Sub SetInputComponentWidth(ByVal target As Object, ByVal value As Integer)
        DirectCast(target, C1.Win.C1InputPanel.InputComponent).Width = value
    End Sub

    Friend Shared Sub SetInputComponentBreak(ByVal target As Object, ByVal value As C1.Win.C1InputPanel.BreakType)
        DirectCast(target, C1.Win.C1InputPanel.InputComponent).Break = value
    End Sub

    Friend Shared Sub SetRadioButtonText(ByVal target As Object, ByVal value As Object)
        DirectCast(target, C1.Win.C1InputPanel.InputRadioButton).Text = DirectCast(value, String)
    End Sub

    Friend Shared Sub SetRadioButtonChecked(ByVal target As Object, ByVal value As Boolean)
        DirectCast(target, C1.Win.C1InputPanel.InputRadioButton).Checked = value
    End Sub

    Friend Shared Sub SetSeparatorWidth(ByVal target As Object, ByVal value As Integer)
        DirectCast(target, C1.Win.C1InputPanel.InputSeparator).Width = value
    End Sub

    Friend Shared Sub SetCheckBoxText(ByVal target As Object, ByVal value As Object)
        DirectCast(target, C1.Win.C1InputPanel.InputCheckBox).Text = DirectCast(value, String)
    End Sub

    Friend Shared Sub SetGroupHeaderCollapsible(ByVal target As Object, ByVal value As Boolean)
        DirectCast(target, C1.Win.C1InputPanel.InputGroupHeader).Collapsible = value
    End Sub

    ''' <summary>
    ''' This reads the current Windows theme color at call time, so the result follows the user's
    ''' system settings and is not a fixed constant.
    ''' </summary>
    Friend Shared Function GetSystemWindowColor() As System.Drawing.Color
        Return System.Drawing.SystemColors.Window
    End Function

    Friend Shared Sub SetControlHostBackColor(ByVal target As Object, ByVal value As System.Drawing.Color)
        DirectCast(target, C1.Win.C1InputPanel.InputControlHost).BackColor = value
    End Sub

    Friend Shared Sub SetInputComponentElementHeight(ByVal target As Object, ByVal value As Integer)
        DirectCast(target, C1.Win.C1InputPanel.InputComponent).ElementHeight = value
    End Sub

    Friend Shared Sub SetInputComponentElementWidth(ByVal target As Object, ByVal value As Integer)
        DirectCast(target, C1.Win.C1InputPanel.InputComponent).ElementWidth = value
    End Sub

    ''' <summary>
    ''' The value must be a System.Drawing.Font instance or Nothing. The font object itself is
    ''' assigned to the host, not a copy built by this helper.
    ''' </summary>
    Friend Shared Sub SetControlHostFont(ByVal target As Object, ByVal value As Object)
        DirectCast(target, C1.Win.C1InputPanel.InputControlHost).Font = DirectCast(value, System.Drawing.Font)
    End Sub

    Friend Shared Function GetSystemWindowTextColor() As System.Drawing.Color
        Return System.Drawing.SystemColors.WindowText
    End Function

    Friend Shared Sub SetControlHostForeColor(ByVal target As Object, ByVal value As System.Drawing.Color)
        DirectCast(target, C1.Win.C1InputPanel.InputControlHost).ForeColor = value
    End Sub

    Friend Shared Sub SetInputButtonText(ByVal target As Object, ByVal value As Object)
        DirectCast(target, C1.Win.C1InputPanel.InputButton).Text = DirectCast(value, String)
    End Sub

    ''' <summary>
    ''' The alpha is fixed at 255, so ColorFromRgb(255, 0, 0) gives opaque red. Any component
    ''' outside 0 to 255 makes Color.FromArgb throw ArgumentException.
    ''' </summary>
    Friend Shared Function ColorFromRgb(ByVal red As Integer, ByVal green As Integer, ByVal blue As Integer) As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(red, green, blue)
    End Function

    Friend Shared Sub SetAutoScaleDimensions(ByVal target As Object, ByVal value As System.Drawing.SizeF)
        ' AutoScaleDimensions only has meaning together with the mode set by SetAutoScaleMode.
        ' Controls are rescaled by the ratio between these dimensions and the ones measured at run
        ' time.
        DirectCast(target, System.Windows.Forms.ContainerControl).AutoScaleDimensions = value
    End Sub

    Friend Shared Sub SetAutoScaleMode(ByVal target As Object, ByVal value As System.Windows.Forms.AutoScaleMode)
        DirectCast(target, System.Windows.Forms.ContainerControl).AutoScaleMode = value
    End Sub

    Friend Shared Sub SetClientSize(ByVal target As Object, ByVal value As System.Drawing.Size)
        DirectCast(target, System.Windows.Forms.Form).ClientSize = value
    End Sub

    ''' <summary>
    ''' Passing False removes the title-bar control box, including the close button. The dialog must
    ''' then offer its own way to close, such as the accept and cancel captions below.
    ''' </summary>
    Friend Shared Sub SetControlBox(ByVal target As Object, ByVal value As Boolean)
        DirectCast(target, System.Windows.Forms.Form).ControlBox = value
    End Sub

    ''' <summary>
    ''' The collection is returned as Object, and AddControl casts it back to
    ''' Control.ControlCollection. Adding a control that already has a parent moves it from its old
    ''' container.
    ''' </summary>
    Friend Shared Function GetControls(ByVal target As Object) As Object
        Return DirectCast(target, System.Windows.Forms.Control).Controls
    End Function

    Friend Shared Sub AddControl(ByVal collection As Object, ByVal control As Object)
        DirectCast(collection, System.Windows.Forms.Control.ControlCollection).Add(DirectCast(control, System.Windows.Forms.Control))
    End Sub

    Friend Shared Sub SetStartPosition(ByVal target As Object, ByVal value As System.Windows.Forms.FormStartPosition)
        DirectCast(target, System.Windows.Forms.Form).StartPosition = value
    End Sub

    Friend Shared Sub SetFormText(ByVal target As Object, ByVal value As Object)
        DirectCast(target, System.Windows.Forms.Form).Text = DirectCast(value, String)
    End Sub

    ''' <summary>
    ''' This needs a C1RibbonForm target. DialogExceptions inherits from it, so the form itself
    ''' qualifies.
    ''' </summary>
    Friend Shared Sub SetVisualStyleHolder(ByVal target As Object, ByVal value As C1.Win.C1Ribbon.VisualStyle)
        DirectCast(target, C1.Win.C1Ribbon.C1RibbonForm).VisualStyleHolder = value
    End Sub

    ''' <summary>
    ''' The target must implement ISupportInitialize. EndInit closes a batched initialization so
    ''' that property changes deferred during setup are applied.
    ''' </summary>
    Friend Shared Sub EndInitialize(ByVal target As Object)
        DirectCast(target, ISupportInitialize).EndInit()
    End Sub

    ''' <summary>
    ''' Passing True applies pending layout at once. Passing False leaves it pending until
    ''' PerformControlLayout or a later layout pass runs.
    ''' </summary>
    Friend Shared Sub ResumeControlLayout(ByVal target As Object, ByVal performLayout As Boolean)
        DirectCast(target, System.Windows.Forms.Control).ResumeLayout(performLayout)
    End Sub

    Friend Shared Sub PerformControlLayout(ByVal target As Object)
        DirectCast(target, System.Windows.Forms.Control).PerformLayout()
    End Sub
#End Region

#Region " Event Helpers "
    ''' <summary>
    ''' RemoveHandler matches delegates by target and method. A freshly built delegate for the same
    ''' handler therefore detaches the earlier one, and removing a handler that was never attached
    ''' does nothing.
    ''' </summary>
    Friend Shared Sub RemoveRibbonButtonClick(ByVal target As Object, ByVal handler As Object)
        RemoveHandler DirectCast(target, C1.Win.C1Ribbon.RibbonButton).Click, DirectCast(handler, EventHandler)
    End Sub

    Friend Shared Sub AddRibbonButtonClick(ByVal target As Object, ByVal handler As Object)
        AddHandler DirectCast(target, C1.Win.C1Ribbon.RibbonButton).Click, DirectCast(handler, EventHandler)
    End Sub

    Friend Shared Sub RemoveRadioButtonCheckedChanged(ByVal target As Object, ByVal handler As Object)
        RemoveHandler DirectCast(target, C1.Win.C1InputPanel.InputRadioButton).CheckedChanged, DirectCast(handler, EventHandler)
    End Sub

    Friend Shared Sub AddRadioButtonCheckedChanged(ByVal target As Object, ByVal handler As Object)
        AddHandler DirectCast(target, C1.Win.C1InputPanel.InputRadioButton).CheckedChanged, DirectCast(handler, EventHandler)
    End Sub

    Friend Shared Sub RemoveInputComponentTextChanged(ByVal target As Object, ByVal handler As Object)
        RemoveHandler DirectCast(target, C1.Win.C1InputPanel.InputComponent).TextChanged, DirectCast(handler, EventHandler)
    End Sub

    Friend Shared Sub AddInputComponentTextChanged(ByVal target As Object, ByVal handler As Object)
        AddHandler DirectCast(target, C1.Win.C1InputPanel.InputComponent).TextChanged, DirectCast(handler, EventHandler)
    End Sub

    Friend Shared Sub RemoveInputComponentClick(ByVal target As Object, ByVal handler As Object)
        RemoveHandler DirectCast(target, C1.Win.C1InputPanel.InputComponent).Click, DirectCast(handler, EventHandler)
    End Sub

    Friend Shared Sub AddInputComponentClick(ByVal target As Object, ByVal handler As Object)
        AddHandler DirectCast(target, C1.Win.C1InputPanel.InputComponent).Click, DirectCast(handler, EventHandler)
    End Sub

    ''' <summary>
    ''' The handler must be a KeyEventHandler; a plain EventHandler fails the cast. On the form
    ''' itself this only sees keys meant for child controls when KeyPreview is set through
    ''' SetKeyPreview.
    ''' </summary>
    Friend Shared Sub AddControlKeyDown(ByVal target As Object, ByVal handler As Object)
        AddHandler DirectCast(target, System.Windows.Forms.Control).KeyDown, DirectCast(handler, System.Windows.Forms.KeyEventHandler)
    End Sub
#End Region

#Region " Form Helpers "
    ''' <summary>
    ''' Runs the form's InitializeComponent for a caller that holds the dialog only as Object.
    ''' Calling it twice on one instance repeats the whole control setup.
    ''' </summary>
    Friend Shared Sub CallInitializeComponent(ByVal target As Object)
        DirectCast(target, DialogExceptions).InitializeComponent()
    End Sub


    Friend Shared Function GetFormText(ByVal target As Object) As Object
        Return DirectCast(target, System.Windows.Forms.Form).Text
    End Function

    ''' <summary>
    ''' Reads the measure caption, while GetMeasureExceptionName asks the measure for an exception
    ''' name and GetPivotExceptionName reads the Name of a PivotException. These are three different
    ''' sources.
    ''' </summary>
    Friend Shared Function GetMeasureCaption(ByVal measure As Object) As Object
        Return DirectCast(measure, PivotMeasure).Caption
    End Function

    ''' <summary>
    ''' VB Replace returns only the part of the text from start onward, and a count of -1 replaces
    ''' every match. For example, Replace("abcabc", "a", "x", 3, -1, Binary) yields "cxbc".
    ''' </summary>
    Friend Shared Function ReplaceText(ByVal expression As Object, ByVal find As Object, ByVal replacement As Object, ByVal start As Integer, ByVal count As Integer, ByVal compare As CompareMethod) As Object
        Return Replace(DirectCast(expression, String), DirectCast(find, String), DirectCast(replacement, String), start, count, compare)
    End Function

    Friend Shared Function GetMeasureExceptionName(ByVal measure As Object) As Object
        Return DirectCast(measure, PivotMeasure).GetExceptionName()
    End Function

    Friend Shared Sub SetInputTextBoxText(ByVal target As Object, ByVal value As Object)
        DirectCast(target, C1.Win.C1InputPanel.InputTextBox).Text = DirectCast(value, String)
    End Sub

    ''' <summary>
    ''' The bounds are Decimal, while GetMeasureMinValue and GetMeasureMaxValue return Double. A
    ''' caller must convert, and a Double beyond the Decimal range overflows during that conversion.
    ''' </summary>
    Friend Shared Sub SetNumericBoxMinimum(ByVal target As Object, ByVal value As Decimal)
        DirectCast(target, C1.Win.C1InputPanel.InputNumericBox).Minimum = value
    End Sub

    Friend Shared Sub SetNumericBoxMaximum(ByVal target As Object, ByVal value As Decimal)
        DirectCast(target, C1.Win.C1InputPanel.InputNumericBox).Maximum = value
    End Sub



    ''' <summary>
    ''' With True, the form raises its own key events before the focused control does, which is what
    ''' lets a KeyDown handler on the form react to keys typed in any field.
    ''' </summary>
    Friend Shared Sub SetKeyPreview(ByVal target As Object, ByVal value As Boolean)
        DirectCast(target, System.Windows.Forms.Form).KeyPreview = value
    End Sub

    Friend Shared Sub SetColorSchema(ByVal target As Object, ByVal MyValue As ColorSchemaEnum)
        DirectCast(target, DialogExceptions).ColorSchema = MyValue
    End Sub

    Friend Shared Function GetPivotExceptionName(ByVal exception As Object) As Object
        Return DirectCast(exception, PivotException).Name
    End Function


    ''' <summary>
    ''' Returns the Checked state directly as Boolean, unlike the other getters, which box their
    ''' result as Object.
    ''' </summary>
    Friend Shared Function GetRadioButtonChecked(ByVal target As Object) As Boolean
        Return DirectCast(target, C1.Win.C1InputPanel.InputRadioButton).Checked
    End Function

    ''' <summary>
    ''' The text is returned unparsed. StringToDouble is the helper that turns it into a number.
    ''' </summary>
    Friend Shared Function GetNumericBoxText(ByVal target As Object) As Object
        Return DirectCast(target, C1.Win.C1InputPanel.InputNumericBox).Text
    End Function


    ''' <summary>
    ''' CDbl parses with the current culture, so "1,5" reads as one and a half under a comma-decimal
    ''' culture. Text that is not a number throws InvalidCastException.
    ''' </summary>
    Friend Shared Function StringToDouble(ByVal value As Object) As Double
        Return CDbl(DirectCast(value, String))
    End Function

    Friend Shared Sub SetNumericBoxValue(ByVal target As Object, ByVal value As Decimal)
        DirectCast(target, C1.Win.C1InputPanel.InputNumericBox).Value = value
    End Sub
#End Region

#Region " Resource Helpers "
    ''' <summary>
    ''' Each resource helper returns the PowerPanels string for the current resource culture as
    ''' Object. The captions therefore change with the UI language rather than being fixed text.
    ''' </summary>
    Friend Shared Function GetElementGeneralText() As Object
        Return My.Resources.PowerPanels.ELEMENT_GENERAL
    End Function

    Friend Shared Function GetElementOperatorText() As Object
        Return My.Resources.PowerPanels.ELEMENT_OPERATOR
    End Function

    Friend Shared Function GetElementSettingsText() As Object
        Return My.Resources.PowerPanels.ELEMENT_SETTINGS
    End Function

    ''' <summary>
    ''' The &amp; operator treats a Nothing string as empty, so ConcatText(Nothing, "x") yields "x".
    ''' Non-String arguments still fail the DirectCast.
    ''' </summary>
    Friend Shared Function ConcatText(ByVal first As Object, ByVal second As Object) As Object
        Return DirectCast(first, String) & DirectCast(second, String)
    End Function

    Friend Shared Function GetElementNameText() As Object
        Return My.Resources.PowerPanels.ELEMENT_NAME
    End Function

    Friend Shared Function GetElementValueText() As Object
        Return My.Resources.PowerPanels.ELEMENT_VALUE
    End Function

    Friend Shared Function GetElementFontText() As Object
        Return My.Resources.PowerPanels.ELEMENT_FONT
    End Function

    Friend Shared Function GetElementBackColorText() As Object
        Return My.Resources.PowerPanels.ELEMENT_BACKCOLOR
    End Function

    Friend Shared Function GetElementForeColorText() As Object
        Return My.Resources.PowerPanels.ELEMENT_FORECOLOR
    End Function

    Friend Shared Function GetElementBorderColorText() As Object
        Return My.Resources.PowerPanels.ELEMENT_BORDERCOLOR
    End Function

    Friend Shared Function GetElementPreviewText() As Object
        Return My.Resources.PowerPanels.ELEMENT_PREVIEW
    End Function

    Friend Shared Function GetElementHelpText() As Object
        Return My.Resources.PowerPanels.ELEMENT_HELP
    End Function

    Friend Shared Function GetElementAcceptText() As Object
        Return My.Resources.PowerPanels.ELEMENT_ACCEPT
    End Function

    Friend Shared Function GetElementCancelText() As Object
        Return My.Resources.PowerPanels.ELEMENT_CANCEL
    End Function

    Friend Shared Function GetElementBetweenText() As Object
        Return My.Resources.PowerPanels.ELEMENT_BETWEEN
    End Function

    Friend Shared Function GetElementOutsideText() As Object
        Return My.Resources.PowerPanels.ELEMENT_OUTSIDE
    End Function

    Friend Shared Function GetElementTopText() As Object
        Return My.Resources.PowerPanels.ELEMENT_TOP
    End Function

    Friend Shared Function GetElementBottomText() As Object
        Return My.Resources.PowerPanels.ELEMENT_BOTTOM
    End Function

    Friend Shared Function GetElementAboveAverageText() As Object
        Return My.Resources.PowerPanels.ELEMENT_ABOVE_AVERAGE
    End Function

    Friend Shared Function GetElementBelowAverageText() As Object
        Return My.Resources.PowerPanels.ELEMENT_BELOW_AVERAGE
    End Function
#End Region

#Region " Value Helpers "
    ''' <summary>
    ''' The result is the VariantType of the runtime value, for example VariantType.Double for a
    ''' boxed Double. This lets a caller pick a branch before converting.
    ''' </summary>
    Friend Shared Function GetVarType(ByVal value As Object) As VariantType
        Return VarType(value)
    End Function

    ''' <summary>
    ''' Unlike StringToDouble, CDbl on Object accepts any convertible value, such as a boxed
    ''' Integer, a Decimal or numeric text. A value that cannot convert throws InvalidCastException.
    ''' </summary>
    Friend Shared Function ObjectToDouble(ByVal value As Object) As Double
        Return CDbl(value)
    End Function

    ''' <summary>
    ''' Checking IsNumeric first lets a caller avoid the exception that ObjectToDouble or
    ''' StringToDouble would raise on non-numeric input.
    ''' </summary>
    Friend Shared Function IsNumericValue(ByVal value As Object) As Boolean
        Return IsNumeric(value)
    End Function

    Friend Shared Function GetPivotMeasure(ByVal target As Object) As Object
        Return DirectCast(target, DialogExceptions).PivotMeasure
    End Function

    ''' <summary>
    ''' Together with GetMeasureMaxValue, this yields the measure's bounds as Double, which are the
    ''' numbers available for limiting the dialog's numeric boxes.
    ''' </summary>
    Friend Shared Function GetMeasureMinValue(ByVal measure As Object) As Double
        Return DirectCast(measure, PivotMeasure).MinValue
    End Function

    Friend Shared Function GetMeasureMaxValue(ByVal measure As Object) As Double
        Return DirectCast(measure, PivotMeasure).MaxValue
    End Function

    Friend Shared Function GetExceptionFont(ByVal exception As Object) As Object
        Return DirectCast(exception, PivotException).Font
    End Function

    ''' <summary>
    ''' Chained with GetFontFamilyName, this turns an exception's font into its family name. For a
    ''' 9-point Arial font the chain yields "Arial".
    ''' </summary>
    Friend Shared Function GetFontFamily(ByVal font As Object) As Object
        Return DirectCast(font, System.Drawing.Font).FontFamily
    End Function

    Friend Shared Function GetFontFamilyName(ByVal family As Object) As Object
        Return DirectCast(family, System.Drawing.FontFamily).Name
    End Function

    Friend Shared Sub SetControlHostText(ByVal target As Object, ByVal value As Object)
        DirectCast(target, C1.Win.C1InputPanel.InputControlHost).Text = DirectCast(value, String)
    End Sub

    ''' <summary>
    ''' The exception's back color is returned boxed as Object, as is the fore color from the next
    ''' helper. The caller casts it back before use.
    ''' </summary>
    Friend Shared Function GetExceptionBackColor(ByVal exception As Object) As Object
        Return DirectCast(exception, PivotException).BackColor
    End Function

    Friend Shared Function GetExceptionForeColor(ByVal exception As Object) As Object
        Return DirectCast(exception, PivotException).ForeColor
    End Function

    ''' <summary>
    ''' Returns the Font object currently assigned to the host, so it can be read back after a font
    ''' choice and written again with SetControlHostFont.
    ''' </summary>
    Friend Shared Function GetControlHostFont(ByVal target As Object) As Object
        Return DirectCast(target, C1.Win.C1InputPanel.InputControlHost).Font
    End Function
#End Region

End Class
End Namespace
