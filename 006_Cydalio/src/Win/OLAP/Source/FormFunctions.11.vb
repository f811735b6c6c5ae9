' Shared helpers on FormFunctions that each take their target as Object, cast it with CType to a
' control, form, collection or parser type, and then read or set one member, call one method, or
' attach or detach one event handler. A target of the wrong type raises InvalidCastException at
' the cast, and a Nothing target passes the cast but raises NullReferenceException on the member
' access. The layout helpers belong after property setup, because WinForms applies deferred layout
' only after EndInit, ResumeLayout and PerformLayout. The string helpers mix Visual Basic runtime
' functions such as Replace, Split, StrComp and CDbl, which follow VB rules and the current
' culture, with .NET String methods, which compare ordinally.
Namespace Win.OLAP.Source

Partial Class FormFunctions
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' CStr on the Object value lets callers pass any value that converts to String; a value that
    ''' cannot convert throws InvalidCastException.
    ''' </summary>
    Friend Shared Sub SetGroupHeaderText(a As Object, b As Object)
        CType(a, C1.Win.C1InputPanel.InputGroupHeader).Text = CStr(b)
    End Sub

    Friend Shared Sub SetComboDropDownStyle(a As Object, b As C1.Win.C1InputPanel.InputComboBoxStyle)
        CType(a, C1.Win.C1InputPanel.InputComboBox).DropDownStyle = b
    End Sub

    ''' <summary>
    ''' Returns the live Items collection, not a copy, so changes made through it show up in the
    ''' combo box.
    ''' </summary>
    Friend Shared Function GetComboItems(a As Object) As Object
        Return CType(a, C1.Win.C1InputPanel.InputComboBox).Items
    End Function

    ''' <summary>
    ''' These getters return the form's own option members as Object, so callers can reach them
    ''' through the other helpers without a typed FormFunctions reference; a non-FormFunctions
    ''' argument fails the cast.
    ''' </summary>
    Friend Shared Function GetInputOptionTopCount(a As Object) As Object
        Return CType(a, FormFunctions).InputOptionTopCount
    End Function

    Friend Shared Function GetInputOptionTopPercent(a As Object) As Object
        Return CType(a, FormFunctions).InputOptionTopPercent
    End Function

    Friend Shared Function GetInputOptionTopSum(a As Object) As Object
        Return CType(a, FormFunctions).InputOptionTopSum
    End Function

    Friend Shared Function GetInputOptionBottomCount(a As Object) As Object
        Return CType(a, FormFunctions).InputOptionBottomCount
    End Function

    Friend Shared Function GetInputOptionBottomPercent(a As Object) As Object
        Return CType(a, FormFunctions).InputOptionBottomPercent
    End Function

    Friend Shared Function GetInputOptionBottomSum(a As Object) As Object
        Return CType(a, FormFunctions).InputOptionBottomSum
    End Function

    Friend Shared Function GetInputOptionHead(a As Object) As Object
        Return CType(a, FormFunctions).InputOptionHead
    End Function

    Friend Shared Function GetInputOptionTail(a As Object) As Object
        Return CType(a, FormFunctions).InputOptionTail
    End Function

    Friend Shared Function GetInputOptionOrder(a As Object) As Object
        Return CType(a, FormFunctions).InputOptionOrder
    End Function

    Friend Shared Function GetInputOptionFilter(a As Object) As Object
        Return CType(a, FormFunctions).InputOptionFilter
    End Function

    ''' <summary>
    ''' The target only needs to derive from InputComponent, so this one helper serves text boxes,
    ''' combos, buttons and other panel items alike.
    ''' </summary>
    Friend Shared Sub SetComponentWidth(a As Object, b As Integer)
        CType(a, C1.Win.C1InputPanel.InputComponent).Width = b
    End Sub

    Friend Shared Sub SetOptionText(a As Object, b As Object)
        CType(a, C1.Win.C1InputPanel.InputOption).Text = CStr(b)
    End Sub

    Friend Shared Sub SetGroupHeaderCollapsible(a As Object, b As Boolean)
        CType(a, C1.Win.C1InputPanel.InputGroupHeader).Collapsible = b
    End Sub

    ''' <summary>
    ''' Break controls whether the panel layout starts a new row or column after this component.
    ''' </summary>
    Friend Shared Sub SetComponentBreak(a As Object, b As C1.Win.C1InputPanel.BreakType)
        CType(a, C1.Win.C1InputPanel.InputComponent).Break = b
    End Sub

    Friend Shared Sub SetTextBoxReadOnly(a As Object, b As Boolean)
        CType(a, C1.Win.C1InputPanel.InputTextBox).ReadOnly = b
    End Sub

    Friend Shared Sub SetButtonText(a As Object, b As Object)
        CType(a, C1.Win.C1InputPanel.InputButton).Text = CStr(b)
    End Sub

    Friend Shared Sub SetCheckBoxText(a As Object, b As Object)
        CType(a, C1.Win.C1InputPanel.InputCheckBox).Text = CStr(b)
    End Sub

    Friend Shared Sub SetRadioButtonText(a As Object, b As Object)
        CType(a, C1.Win.C1InputPanel.InputRadioButton).Text = CStr(b)
    End Sub

    Friend Shared Sub SetRadioButtonChecked(a As Object, b As Boolean)
        CType(a, C1.Win.C1InputPanel.InputRadioButton).Checked = b
    End Sub

    Friend Shared Sub SetComponentVisibility(a As Object, b As C1.Win.C1InputPanel.Visibility)
        CType(a, C1.Win.C1InputPanel.InputComponent).Visibility = b
    End Sub

    ''' <summary>
    ''' AutoScaleDimensions and AutoScaleMode are defined on ContainerControl, so the cast accepts
    ''' any form or container, not just FormFunctions.
    ''' </summary>
    Friend Shared Sub SetAutoScaleDimensions(a As Object, b As System.Drawing.SizeF)
        CType(a, System.Windows.Forms.ContainerControl).AutoScaleDimensions = b
    End Sub

    Friend Shared Sub SetAutoScaleMode(a As Object, b As System.Windows.Forms.AutoScaleMode)
        CType(a, System.Windows.Forms.ContainerControl).AutoScaleMode = b
    End Sub

    Friend Shared Sub SetClientSize(a As Object, b As System.Drawing.Size)
        CType(a, System.Windows.Forms.Form).ClientSize = b
    End Sub

    Friend Shared Sub SetControlBox(a As Object, b As Boolean)
        CType(a, System.Windows.Forms.Form).ControlBox = b
    End Sub

    ''' <summary>
    ''' Returns the ControlCollection that AddControl expects as its first argument, so the two are
    ''' used as a chain: GetControls, then AddControl with the child.
    ''' </summary>
    Friend Shared Function GetControls(a As Object) As Object
        Return CType(a, System.Windows.Forms.Control).Controls
    End Function

    ''' <summary>
    ''' The first argument must be a Control.ControlCollection (not the parent control itself) and
    ''' the second a Control; any other type fails its cast.
    ''' </summary>
    Friend Shared Sub AddControl(a As Object, b As Object)
        CType(a, System.Windows.Forms.Control.ControlCollection).Add(CType(b, System.Windows.Forms.Control))
    End Sub

    Friend Shared Sub SetStartPosition(a As Object, b As System.Windows.Forms.FormStartPosition)
        CType(a, System.Windows.Forms.Form).StartPosition = b
    End Sub

    Friend Shared Sub SetFormText(a As Object, b As Object)
        CType(a, System.Windows.Forms.Form).Text = CStr(b)
    End Sub

    Friend Shared Sub SetVisualStyleHolder(a As Object, b As C1.Win.C1Ribbon.VisualStyle)
        CType(a, C1.Win.C1Ribbon.C1RibbonForm).VisualStyleHolder = b
    End Sub

    ''' <summary>
    ''' EndInit completes a BeginInit/EndInit pair on an ISupportInitialize component; properties
    ''' set between the two are applied together here.
    ''' </summary>
    Friend Shared Sub EndInitialization(a As Object)
        CType(a, System.ComponentModel.ISupportInitialize).EndInit()
    End Sub

    ''' <summary>
    ''' With b = True, pending layout runs at once; with False, layout is only re-enabled and
    ''' PerformLayout is called separately.
    ''' </summary>
    Friend Shared Sub ResumeControlLayout(a As Object, b As Boolean)
        CType(a, System.Windows.Forms.Control).ResumeLayout(b)
    End Sub

    Friend Shared Sub PerformControlLayout(a As Object)
        CType(a, System.Windows.Forms.Control).PerformLayout()
    End Sub

    ''' <summary>
    ''' RemoveHandler and AddHandler compare delegates by target and method; removing a handler that
    ''' was never attached does nothing, while adding the same handler twice makes it fire twice, so
    ''' removing before adding keeps exactly one subscription.
    ''' </summary>
    Friend Shared Sub RemoveRibbonButtonClick(a As Object, b As Object)
        RemoveHandler CType(a, C1.Win.C1Ribbon.RibbonButton).Click, CType(b, System.EventHandler)
    End Sub

    Friend Shared Sub AddRibbonButtonClick(a As Object, b As Object)
        AddHandler CType(a, C1.Win.C1Ribbon.RibbonButton).Click, CType(b, System.EventHandler)
    End Sub

    Friend Shared Sub RemoveComboSelectedIndexChanged(a As Object, b As Object)
        RemoveHandler CType(a, C1.Win.C1InputPanel.InputComboBox).SelectedIndexChanged, CType(b, System.EventHandler)
    End Sub

    Friend Shared Sub AddComboSelectedIndexChanged(a As Object, b As Object)
        AddHandler CType(a, C1.Win.C1InputPanel.InputComboBox).SelectedIndexChanged, CType(b, System.EventHandler)
    End Sub

    Friend Shared Sub RemoveComponentClick(a As Object, b As Object)
        RemoveHandler CType(a, C1.Win.C1InputPanel.InputComponent).Click, CType(b, System.EventHandler)
    End Sub

    Friend Shared Sub AddComponentClick(a As Object, b As Object)
        AddHandler CType(a, C1.Win.C1InputPanel.InputComponent).Click, CType(b, System.EventHandler)
    End Sub

    Friend Shared Sub RemoveComponentTextChanged(a As Object, b As Object)
        RemoveHandler CType(a, C1.Win.C1InputPanel.InputComponent).TextChanged, CType(b, System.EventHandler)
    End Sub

    Friend Shared Sub AddComponentTextChanged(a As Object, b As Object)
        AddHandler CType(a, C1.Win.C1InputPanel.InputComponent).TextChanged, CType(b, System.EventHandler)
    End Sub

    Friend Shared Sub RemoveCheckBoxCheckedChanged(a As Object, b As Object)
        RemoveHandler CType(a, C1.Win.C1InputPanel.InputCheckBox).CheckedChanged, CType(b, System.EventHandler)
    End Sub

    Friend Shared Sub AddCheckBoxCheckedChanged(a As Object, b As Object)
        AddHandler CType(a, C1.Win.C1InputPanel.InputCheckBox).CheckedChanged, CType(b, System.EventHandler)
    End Sub

    ''' <summary>
    ''' The handler must be a KeyEventHandler, not a plain EventHandler; with KeyPreview set to
    ''' True, a form's KeyDown fires before the focused control's.
    ''' </summary>
    Friend Shared Sub AddControlKeyDown(a As Object, b As Object)
        AddHandler CType(a, System.Windows.Forms.Control).KeyDown, CType(b, System.Windows.Forms.KeyEventHandler)
    End Sub

    ''' <summary>
    ''' True both for an empty string and for Nothing, since CStr(Nothing) yields Nothing and
    ''' IsNullOrEmpty accepts it.
    ''' </summary>
    Friend Shared Function IsEmptyString(a As Object) As Boolean
        Return String.IsNullOrEmpty(CStr(a))
    End Function

    ''' <summary>
    ''' InitializeComponent is an instance method, so this shared wrapper needs the form instance
    ''' passed in.
    ''' </summary>
    Friend Shared Sub CallInitializeComponent(a As Object)
        CType(a, FormFunctions).InitializeComponent()
    End Sub

    Friend Shared Function GetHelpImage() As Object
        Return My.Resources.PowerPanels.ELEMENT_HELP
    End Function

    Friend Shared Function GetAcceptImage() As Object
        Return My.Resources.PowerPanels.ELEMENT_ACCEPT
    End Function

    Friend Shared Function GetCancelImage() As Object
        Return My.Resources.PowerPanels.ELEMENT_CANCEL
    End Function

    Friend Shared Sub SetNumericMinimum(a As Object, b As Decimal)
        CType(a, C1.Win.C1InputPanel.InputNumericBox).Minimum = b
    End Sub

    Friend Shared Sub SetNumericMaximum(a As Object, b As Decimal)
        CType(a, C1.Win.C1InputPanel.InputNumericBox).Maximum = b
    End Sub

    ''' <summary>
    ''' VB Replace: d is the 1-based start, e the replacement count with -1 meaning all, f Binary or
    ''' Text comparison; the result begins at the start position, so
    ''' Replace("abcabc","b","X",3,-1,Binary) gives "caXc".
    ''' </summary>
    Friend Shared Function ReplaceText(a As Object, b As Object, c As Object, d As Integer, e As Integer, f As CompareMethod) As Object
        Return Replace(CStr(a), CStr(b), CStr(c), d, e, f)
    End Function

    Friend Shared Sub SetKeyPreview(a As Object, b As Boolean)
        CType(a, System.Windows.Forms.Form).KeyPreview = b
    End Sub

    ''' <summary>
    ''' Passes the enum value straight to the form's ColorSchema property; any effect of the change
    ''' depends on that property's setter.
    ''' </summary>
    Friend Shared Sub SetColorSchema(a As Object, MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
        CType(a, FormFunctions).ColorSchema = MyValue
    End Sub

    Friend Shared Function GetVisualStyle(a As Object) As C1.Win.C1Ribbon.VisualStyle
        Return CType(a, C1.Win.C1Ribbon.C1RibbonForm).VisualStyle
    End Function

    Friend Shared Sub SetVisualStyle(a As Object, b As C1.Win.C1Ribbon.VisualStyle)
        CType(a, C1.Win.C1Ribbon.C1RibbonForm).VisualStyle = b
    End Sub

    ''' <summary>
    ''' The argument must derive from CollectionBase; a generic List fails this cast, which is why
    ''' parameter lists use ClearParameters instead.
    ''' </summary>
    Friend Shared Sub ClearCollection(a As Object)
        CType(a, System.Collections.CollectionBase).Clear()
    End Sub

    Friend Shared Sub SetComboSelectedIndex(a As Object, b As Integer)
        CType(a, C1.Win.C1InputPanel.InputComboBox).SelectedIndex = b
    End Sub

    Friend Shared Function GetFunctionItemName(a As Object) As Object
        Return CType(a, Cydalio.OlapParser.ParserFunction).FunctionItemName
    End Function

    Friend Shared Sub SetTextBoxText(a As Object, b As Object)
        CType(a, C1.Win.C1InputPanel.InputTextBox).Text = CStr(b)
    End Sub

    Friend Shared Function GetTextBoxText(a As Object) As Object
        Return CType(a, C1.Win.C1InputPanel.InputTextBox).Text
    End Function

    ''' <summary>
    ''' VB Split: c limits the number of pieces with -1 meaning no limit, d selects the comparison;
    ''' Split("a;B;b","b",-1,Text) gives {"a;", ";", ""} because Text comparison also matches "B".
    ''' </summary>
    Friend Shared Function SplitText(a As Object, b As Object, c As Integer, d As CompareMethod) As Object
        Return Split(CStr(a), CStr(b), c, d)
    End Function

    Friend Shared Sub SetFunctionName(a As Object, b As Object)
        CType(a, Cydalio.OlapParser.ParserFunction).FunctionName = CStr(b)
    End Sub

    Friend Shared Function GetFunctionName(a As Object) As Object
        Return CType(a, Cydalio.OlapParser.ParserFunction).FunctionName
    End Function

    Friend Shared Function GetCollectionCount(a As Object) As Integer
        Return CType(a, System.Collections.CollectionBase).Count
    End Function

    ''' <summary>
    ''' StrComp returns -1, 0 or 1; with c = True, "abc" vs "ABC" gives 0, while Binary compares
    ''' character codes, so "a" (97) against "A" (65) gives 1.
    ''' </summary>
    Friend Shared Function CompareStrings(a As Object, b As Object, c As Boolean) As Integer
        If c Then
            Return StrComp(CStr(a), CStr(b), CompareMethod.Text)
        End If
        Return StrComp(CStr(a), CStr(b), CompareMethod.Binary)
    End Function

    Friend Shared Function GetFunctionParameters(a As Object) As Object
        Return CType(a, Cydalio.OlapParser.ParserFunction).FunctionParameters
    End Function

    ''' <summary>
    ''' The argument must be a List(Of ParserFunctionParameter) exactly, such as the one from
    ''' GetFunctionParameters, or the cast fails.
    ''' </summary>
    Friend Shared Function GetParameterCount(a As Object) As Integer
        Return CType(a, List(Of Cydalio.OlapParser.ParserFunctionParameter)).Count
    End Function

    Friend Shared Function GetParameterExpression(a As Object) As Object
        Return CType(a, Cydalio.OlapParser.ParserFunctionParameter).Expression
    End Function

    ''' <summary>
    ''' Returns a Double, while SetNumericValue takes a Decimal, so a value moving from a parameter
    ''' to a numeric box needs a conversion by the caller.
    ''' </summary>
    Friend Shared Function GetParameterValueNumeric(a As Object) As Double
        Return CType(a, Cydalio.OlapParser.ParserFunctionParameter).ValueNumeric
    End Function

    Friend Shared Sub SetNumericValue(a As Object, b As Decimal)
        CType(a, C1.Win.C1InputPanel.InputNumericBox).Value = b
    End Sub

    Friend Shared Function GetParameterValueExpression(a As Object) As Object
        Return CType(a, Cydalio.OlapParser.ParserFunctionParameter).ValueExpression
    End Function

    Friend Shared Sub SetCheckBoxChecked(a As Object, b As Boolean)
        CType(a, C1.Win.C1InputPanel.InputCheckBox).Checked = b
    End Sub

    Friend Shared Function GetParameterOperator(a As Object) As Cydalio.Connectors.Olap.CVFunctionOperator
        Return CType(a, Cydalio.OlapParser.ParserFunctionParameter).Operator
    End Function

    Friend Shared Function GetMeasureCount(a As Object) As Integer
        Return CType(a, List(Of Cydalio.Connectors.Olap.Measure)).Count
    End Function

    ''' <summary>
    ''' String.Equals is ordinal and case-sensitive, so "Top" differs from "TOP"; a Nothing first
    ''' argument throws NullReferenceException.
    ''' </summary>
    Friend Shared Function StringEquals(a As Object, b As Object) As Boolean
        Return CStr(a).Equals(CStr(b))
    End Function

    ''' <summary>
    ''' Ordinal and case-sensitive; pairing it with ToUpperText on both sides gives a
    ''' case-insensitive test.
    ''' </summary>
    Friend Shared Function StringContains(a As Object, b As Object) As Boolean
        Return CStr(a).Contains(CStr(b))
    End Function

    ''' <summary>
    ''' ToUpper uses the current culture, so results for some letters can differ between cultures.
    ''' </summary>
    Friend Shared Function ToUpperText(a As Object) As Object
        Return CStr(a).ToUpper()
    End Function

    ''' <summary>
    ''' Both getters accept any object deriving from BaseObject, so measures and other OLAP objects
    ''' share them.
    ''' </summary>
    Friend Shared Function GetUniqueName(a As Object) As Object
        Return CType(a, Cydalio.Connectors.Olap.BaseObject).UniqueName
    End Function

    Friend Shared Function GetCaption(a As Object) As Object
        Return CType(a, Cydalio.Connectors.Olap.BaseObject).Caption
    End Function

    Friend Shared Sub SetComponentTag(a As Object, b As Object)
        CType(a, C1.Win.C1InputPanel.InputComponent).Tag = b
    End Sub

    Friend Shared Function GetParameterMembersExpression(a As Object) As Object
        Return CType(a, Cydalio.OlapParser.ParserFunctionParameter).MembersExpression
    End Function

    ''' <summary>
    ''' VB &amp; treats a Nothing string as empty, so ConcatText("a", Nothing) returns "a" instead
    ''' of throwing.
    ''' </summary>
    Friend Shared Function ConcatText(a As Object, b As Object) As Object
        Return CStr(a) & CStr(b)
    End Function

    ''' <summary>
    ''' String.Split on a Char array keeps empty entries: "a,,b" split on "," gives {"a", "", "b"},
    ''' which the bound helpers then see as indices 0 to 2.
    ''' </summary>
    Friend Shared Function SplitByChars(a As Object, b As Object) As Object
        Return CStr(a).Split(CType(b, Char()))
    End Function

    ''' <summary>
    ''' b is the zero-based dimension; for the one-dimensional arrays Split returns, lower bound 0
    ''' and upper bound Length - 1, so an array of three gives 0 and 2.
    ''' </summary>
    Friend Shared Function GetArrayLowerBound(a As Object, b As Integer) As Integer
        Return CType(a, System.Array).GetLowerBound(b)
    End Function

    Friend Shared Function GetArrayUpperBound(a As Object, b As Integer) As Integer
        Return CType(a, System.Array).GetUpperBound(b)
    End Function

    ''' <summary>
    ''' String.Replace replaces every occurrence ordinally from position 0, unlike ReplaceText; an
    ''' empty or Nothing search string throws.
    ''' </summary>
    Friend Shared Function ReplaceString(a As Object, b As Object, c As Object) As Object
        Return CStr(a).Replace(CStr(b), CStr(c))
    End Function

    ''' <summary>
    ''' Returns whatever CPStrings.Add returns for the added string.
    ''' </summary>
    Friend Shared Function AddString(a As Object, b As Object) As Integer
        Return CType(a, Cydalio.Common.Strings.CPStrings).Add(CStr(b))
    End Function

    Friend Shared Function GetComboSelectedIndex(a As Object) As Integer
        Return CType(a, C1.Win.C1InputPanel.InputComboBox).SelectedIndex
    End Function

    Friend Shared Sub SetFunctionType(a As Object, b As Cydalio.Common.Constants.PredefinedMdxFunctions)
        CType(a, Cydalio.OlapParser.ParserFunction).Type = b
    End Sub

    Friend Shared Sub SetFunctionItemName(a As Object, b As Object)
        CType(a, Cydalio.OlapParser.ParserFunction).FunctionItemName = CStr(b)
    End Sub

    Friend Shared Sub SetComponentEnabled(a As Object, b As Boolean)
        CType(a, C1.Win.C1InputPanel.InputComponent).Enabled = b
    End Sub

    Friend Shared Sub SetGroupHeaderCollapsed(a As Object, b As Boolean)
        CType(a, C1.Win.C1InputPanel.InputGroupHeader).Collapsed = b
    End Sub

    Friend Shared Sub CallCheckValues(a As Object)
        CType(a, FormFunctions).CheckValues()
    End Sub

    Friend Shared Function GetNumericText(a As Object) As Object
        Return CType(a, C1.Win.C1InputPanel.InputNumericBox).Text
    End Function

    ''' <summary>
    ''' Wraps an instance method so it can be reached with the form passed as Object.
    ''' </summary>
    Friend Shared Function CallIsNumericVariant(a As Object, b As Object) As Boolean
        Return CType(a, FormFunctions).IsNumericVariant(b)
    End Function

    ''' <summary>
    ''' The value goes through CStr first and is then parsed with the current culture, so "1,5"
    ''' reads as 1.5 where the comma is the decimal separator; text that does not parse throws
    ''' InvalidCastException.
    ''' </summary>
    Friend Shared Function TextToDouble(a As Object) As Double
        Return CDbl(CStr(a))
    End Function

    Friend Shared Function GetVariantType(a As Object) As VariantType
        Return VarType(a)
    End Function

    ''' <summary>
    ''' Converts the value directly without a string round trip, so Integer and Decimal values
    ''' convert as-is; IsNumericValue tells whether this conversion can succeed.
    ''' </summary>
    Friend Shared Function ValueToDouble(a As Object) As Double
        Return CDbl(a)
    End Function

    Friend Shared Function IsNumericValue(a As Object) As Boolean
        Return IsNumeric(a)
    End Function

    Friend Shared Sub SetFunctionIsLocal(a As Object, b As Boolean)
        CType(a, Cydalio.OlapParser.ParserFunction).FunctionIsLocal = b
    End Sub

    ''' <summary>
    ''' Empties the parameter list in place, so any other holder of the same list sees it cleared
    ''' too.
    ''' </summary>
    Friend Shared Sub ClearParameters(a As Object)
        CType(a, List(Of Cydalio.OlapParser.ParserFunctionParameter)).Clear()
    End Sub

    Friend Shared Function GetExpression(a As Object) As Object
        Return CType(a, FormFunctions).Expression
    End Function

End Class

End Namespace
