' Supplies shared Friend helpers for FormCalculatedSet. Each helper takes its arguments as Object,
' casts them with DirectCast to the type it expects, and then reads a property, sets one or calls
' one method. The targets are the form, its editor, dialogs, parser objects, OLAP objects or
' ribbon controls. No helper holds state of its own; each result comes only from the arguments and
' the objects they refer to. A wrong runtime type raises InvalidCastException at the cast, and
' Nothing where a member is accessed raises NullReferenceException, so callers must pass the types
' named in each body.
Imports System.Runtime.CompilerServices

Namespace Win.OLAP.Source
Partial Class FormCalculatedSet
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Helpers "

    ''' <summary>
    ''' NoInlining keeps this helper from being inlined by the JIT, and the same attribute has that
    ''' effect on every helper below. This one returns the highest index of the given dimension,
    ''' e.g. 4 for dimension 0 of a five-element one-dimensional array. A dimension outside the
    ''' array's rank throws IndexOutOfRangeException.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetArrayUpperBound(ByVal source As Object, ByVal dimension As Integer) As Integer
        Return DirectCast(source, Array).GetUpperBound(dimension)
    End Function

    ''' <summary>
    ''' Joins two strings with the VB &amp; operator, which treats Nothing as an empty string, so
    ''' 'MDX' joined with Nothing gives 'MDX'. A non-string argument fails the cast, and the result
    ''' comes back typed as Object.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ConcatStrings(ByVal first As Object, ByVal second As Object) As Object
        Return DirectCast(first, String) & DirectCast(second, String)
    End Function

    ''' <summary>
    ''' Returns -1, 0 or 1 from StrComp. A True textCompare picks a case-insensitive, culture-aware
    ''' comparison; otherwise characters are compared by code. Example: 'abc' against 'ABC' gives 0
    ''' in text mode but 1 in binary mode, because 'a' (97) sorts after 'A' (65).
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CompareStrings(ByVal first As Object, ByVal second As Object, ByVal textCompare As Boolean) As Integer
        If textCompare Then
            Return StrComp(DirectCast(first, String), DirectCast(second, String), CompareMethod.Text)
        End If
        Return StrComp(DirectCast(first, String), DirectCast(second, String), CompareMethod.Binary)
    End Function

    ''' <summary>
    ''' Reads SelectionStart from an MdxEditor. The cast accepts only that control type or a
    ''' subclass of it, so a plain text box passed here throws InvalidCastException.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetEditorSelectionStart(ByVal editor As Object) As Integer
        Return DirectCast(editor, Global.Cydalio.Win.Controls.MdxEditor).SelectionStart
    End Function

    ''' <summary>
    ''' Returns the text from startIndex to the end. A startIndex equal to the length gives an empty
    ''' string, and a larger or negative value throws ArgumentOutOfRangeException.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function SubstringFrom(ByVal text As Object, ByVal startIndex As Integer) As Object
        Return DirectCast(text, String).Substring(startIndex)
    End Function

    ''' <summary>
    ''' Returns length characters starting at startIndex, e.g. '[Measures]' with 1 and 8 gives
    ''' 'Measures'. A startIndex plus length beyond the text length throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function SubstringRange(ByVal text As Object, ByVal startIndex As Integer, ByVal length As Integer) As Object
        Return DirectCast(text, String).Substring(startIndex, length)
    End Function

    ''' <summary>
    ''' Returns the form's DimensionSource as Object. The argument must be a FormCalculatedSet, as
    ''' for every form accessor below that casts to that type.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDimensionSource(ByVal form As Object) As Object
        Return DirectCast(form, FormCalculatedSet).DimensionSource
    End Function

    ''' <summary>
    ''' Same cast as GetDimensionSource, reading MeasureSource instead.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMeasureSource(ByVal form As Object) As Object
        Return DirectCast(form, FormCalculatedSet).MeasureSource
    End Function

    ''' <summary>
    ''' Same cast again, reading NamedSetSource.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetNamedSetSource(ByVal form As Object) As Object
        Return DirectCast(form, FormCalculatedSet).NamedSetSource
    End Function

    ''' <summary>
    ''' Sets ImageIndex on a CPTabPage, passing the index through unchanged.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabPageImageIndex(ByVal page As Object, ByVal index As Integer)
        DirectCast(page, Global.Cydalio.Win.Controls.CPTabPage).ImageIndex = index
    End Sub

    ''' <summary>
    ''' Reads the Expression of a CalculatedSet. SetCalculatedSetExpression below writes the same
    ''' property and casts its Object value to String.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetCalculatedSetExpression(ByVal calculatedSet As Object) As Object
        Return DirectCast(calculatedSet, Global.Cydalio.Connectors.Olap.CalculatedSet).Expression
    End Function

    ''' <summary>
    ''' Casts text to String and forwards it to the form's InsertString; Nothing passes this cast
    ''' and reaches InsertString as Nothing.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallInsertString(ByVal form As Object, ByVal text As Object)
        DirectCast(form, FormCalculatedSet).InsertString(DirectCast(text, String))
    End Sub

    ''' <summary>
    ''' Reads PivotFunctionSource from the form, in the same way as the other source accessors.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetPivotFunctionSource(ByVal form As Object) As Object
        Return DirectCast(form, FormCalculatedSet).PivotFunctionSource
    End Function

    ''' <summary>
    ''' Calls the form's UpdateButtonStatus, which takes no arguments.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallUpdateButtonStatus(ByVal form As Object)
        DirectCast(form, FormCalculatedSet).UpdateButtonStatus()
    End Sub

    ''' <summary>
    ''' Shows any Form modally with no explicit owner and returns the DialogResult once it closes.
    ''' ShowFormDialogWithOwner is the variant that passes an owner window.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ShowFormDialog(ByVal form As Object) As System.Windows.Forms.DialogResult
        Return DirectCast(form, System.Windows.Forms.Form).ShowDialog()
    End Function

    ''' <summary>
    ''' Reads DialogOk from a DialogDesignHierarchy and returns it as a Boolean.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDesignHierarchyDialogOk(ByVal dialog As Object) As Boolean
        Return DirectCast(dialog, DialogDesignHierarchy).DialogOk
    End Function

    ''' <summary>
    ''' Reads ParserObjects from the same dialog type, returned untyped.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDesignHierarchyParserObjects(ByVal dialog As Object) As Object
        Return DirectCast(dialog, DialogDesignHierarchy).ParserObjects
    End Function

    ''' <summary>
    ''' Counts a List(Of ParserObject). DirectCast needs that generic list type or a subclass, so an
    ''' array or another collection throws InvalidCastException. The same holds for each Count
    ''' helper below with its own element type.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetParserObjectCount(ByVal list As Object) As Integer
        Return DirectCast(list, System.Collections.Generic.List(Of Global.Cydalio.OlapParser.ParserObject)).Count
    End Function

    ''' <summary>
    ''' Reads ServerObject of a ParserObject and returns it as Object.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetParserObjectServerObject(ByVal parserObject As Object) As Object
        Return DirectCast(parserObject, Global.Cydalio.OlapParser.ParserObject).ServerObject
    End Function

    ''' <summary>
    ''' Reads UniqueName of a ParserObject. The next helpers read a property of the same name from
    ''' CVMember, CVRangeMember and CVTimeMember, each with its own exact cast.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetParserObjectUniqueName(ByVal parserObject As Object) As Object
        Return DirectCast(parserObject, Global.Cydalio.OlapParser.ParserObject).UniqueName
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMemberUniqueName(ByVal member As Object) As Object
        Return DirectCast(member, Global.Cydalio.Connectors.Olap.CVMember).UniqueName
    End Function

    ''' <summary>
    ''' Passes the command as a String to CommonRoutines.OptimizeMdxCommand and returns that
    ''' routine's result unchanged.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function OptimizeMdx(ByVal command As Object) As Object
        Return Global.Cydalio.Common.Constants.CommonRoutines.OptimizeMdxCommand(DirectCast(command, String))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRangeMemberUniqueName(ByVal member As Object) As Object
        Return DirectCast(member, Global.Cydalio.Connectors.Olap.CVRangeMember).UniqueName
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetTimeMemberUniqueName(ByVal member As Object) As Object
        Return DirectCast(member, Global.Cydalio.Connectors.Olap.CVTimeMember).UniqueName
    End Function

    ''' <summary>
    ''' Unwraps the Hierarchy held by a ParserHierarchy; GetParserLevel does the same for the Level
    ''' of a ParserLevel.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetParserHierarchy(ByVal parserHierarchy As Object) As Object
        Return DirectCast(parserHierarchy, Global.Cydalio.OlapParser.ParserHierarchy).Hierarchy
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetParserLevel(ByVal parserLevel As Object) As Object
        Return DirectCast(parserLevel, Global.Cydalio.OlapParser.ParserLevel).Level
    End Function

    ''' <summary>
    ''' Shows the form modally over the owner. The owner is cast to IWin32Window, which every Form
    ''' and Control implements.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ShowFormDialogWithOwner(ByVal form As Object, ByVal owner As Object) As System.Windows.Forms.DialogResult
        Return DirectCast(form, System.Windows.Forms.Form).ShowDialog(DirectCast(owner, System.Windows.Forms.IWin32Window))
    End Function

    ''' <summary>
    ''' Reads DialogOk from a DialogSearchMembersComplex; the next two helpers read FilterOption and
    ''' SearchConditions from the same dialog type.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSearchDialogOk(ByVal dialog As Object) As Boolean
        Return DirectCast(dialog, DialogSearchMembersComplex).DialogOk
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSearchFilterOption(ByVal dialog As Object) As Global.Cydalio.Connectors.Olap.FilterOptionEnum
        Return DirectCast(dialog, DialogSearchMembersComplex).FilterOption
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSearchConditions(ByVal dialog As Object) As Object
        Return DirectCast(dialog, DialogSearchMembersComplex).SearchConditions
    End Function

    ''' <summary>
    ''' Counts a List(Of SearchCondition), the type the cast requires.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSearchConditionCount(ByVal list As Object) As Integer
        Return DirectCast(list, System.Collections.Generic.List(Of Global.Cydalio.Connectors.Olap.SearchCondition)).Count
    End Function

    ''' <summary>
    ''' Assigns conditions to the member's SearchConditions without a DirectCast on the value,
    ''' unlike the other setters in this file.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetMemberSearchConditions(ByVal member As Object, ByVal conditions As Object)
        DirectCast(member, Global.Cydalio.Connectors.Olap.CVMember).SearchConditions = conditions
    End Sub

    ''' <summary>
    ''' Converts with CStr, which follows VB conversion rules: a Boolean True becomes 'True' and a
    ''' number is formatted for the current culture.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ConvertToString(ByVal value As Object) As Object
        Return CStr(value)
    End Function

    ''' <summary>
    ''' Reads Text of a C1 InputTextBox.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetInputTextBoxText(ByVal textBox As Object) As Object
        Return DirectCast(textBox, C1.Win.C1InputPanel.InputTextBox).Text
    End Function

    ''' <summary>
    ''' Reads ParserBuilder from a PivotTable. A ParserBuilder is what GetBuilderParserObjects casts
    ''' its first argument to.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetPivotTableParserBuilder(ByVal table As Object) As Object
        Return DirectCast(table, PivotTable).ParserBuilder
    End Function

    ''' <summary>
    ''' Indexes the builder's ParserObjects by a ParserObjectEnum value and returns the entry
    ''' untyped.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBuilderParserObjects(ByVal builder As Object, ByVal objectType As Global.Cydalio.OlapParser.ParserObjectEnum) As Object
        Return DirectCast(builder, Global.Cydalio.OlapParser.ParserBuilder).ParserObjects(objectType)
    End Function

    ''' <summary>
    ''' Reads ObjectID from a BaseObject; subclasses pass the cast too. SetObjectName,
    ''' SetObjectCaption and SetObjectUniqueName accept the same range of types.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetObjectID(ByVal baseObject As Object) As Object
        Return DirectCast(baseObject, Global.Cydalio.Connectors.Olap.BaseObject).ObjectID
    End Function

    ''' <summary>
    ''' Uses String.Equals, an ordinal, case-sensitive comparison unlike CompareStrings in text
    ''' mode, so 'Set' and 'SET' are not equal. A Nothing first argument throws
    ''' NullReferenceException, while a Nothing second argument gives False.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function StringEquals(ByVal first As Object, ByVal second As Object) As Boolean
        Return DirectCast(first, String).Equals(DirectCast(second, String))
    End Function

    ''' <summary>
    ''' Adds the value as a String to a CVStrings collection and returns the Integer that Add gives
    ''' back.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function AddToStrings(ByVal strings As Object, ByVal value As Object) As Integer
        Return DirectCast(strings, Global.Cydalio.Common.Strings.CVStrings).Add(DirectCast(value, String))
    End Function

    ''' <summary>
    ''' Counts a List(Of String).
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetStringListCount(ByVal list As Object) As Integer
        Return DirectCast(list, System.Collections.Generic.List(Of String)).Count
    End Function

    ''' <summary>
    ''' Passes flag straight to the hierarchy's CalculatedSets and returns the result.
    ''' GetCalculatedSetCount can count that result when it is a List(Of CalculatedSet).
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetHierarchyCalculatedSets(ByVal hierarchy As Object, ByVal flag As Boolean) As Object
        Return DirectCast(hierarchy, Global.Cydalio.Connectors.Olap.Hierarchy).CalculatedSets(flag)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetCalculatedSetCount(ByVal list As Object) As Integer
        Return DirectCast(list, System.Collections.Generic.List(Of Global.Cydalio.Connectors.Olap.CalculatedSet)).Count
    End Function

    ''' <summary>
    ''' Uppercases with String.ToUpper, which applies the current culture's casing rules.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ToUpperString(ByVal text As Object) As Object
        Return DirectCast(text, String).ToUpper()
    End Function

    ''' <summary>
    ''' Reads the VisualStyle of any C1RibbonForm, not only this form; SetFormVisualStyle writes the
    ''' same property.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetFormVisualStyle(ByVal form As Object) As C1.Win.C1Ribbon.VisualStyle
        Return DirectCast(form, C1.Win.C1Ribbon.C1RibbonForm).VisualStyle
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFormVisualStyle(ByVal form As Object, ByVal style As C1.Win.C1Ribbon.VisualStyle)
        DirectCast(form, C1.Win.C1Ribbon.C1RibbonForm).VisualStyle = style
    End Sub

    ''' <summary>
    ''' Returns one colour from SkinColorConstants. The six BackColor helpers here cover the Blue,
    ''' Silver and Black styles, each in a 2007 and a 2010 variant, and the Color they return is
    ''' what SetToolStripBackColor takes.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBackColorBlue2007() As System.Drawing.Color
        Return Global.Cydalio.Common.Constants.SkinColorConstants.BackColor_Blue2007()
    End Function

    ''' <summary>
    ''' Sets BackColor on a ToolStrip or any type derived from it.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetToolStripBackColor(ByVal toolStrip As Object, ByVal color As System.Drawing.Color)
        DirectCast(toolStrip, System.Windows.Forms.ToolStrip).BackColor = color
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBackColorBlue2010() As System.Drawing.Color
        Return Global.Cydalio.Common.Constants.SkinColorConstants.BackColor_Blue2010()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBackColorSilver2007() As System.Drawing.Color
        Return Global.Cydalio.Common.Constants.SkinColorConstants.BackColor_Silver2007()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBackColorSilver2010() As System.Drawing.Color
        Return Global.Cydalio.Common.Constants.SkinColorConstants.BackColor_Silver2010()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBackColorBlack2007() As System.Drawing.Color
        Return Global.Cydalio.Common.Constants.SkinColorConstants.BackColor_Black2007()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBackColorBlack2010() As System.Drawing.Color
        Return Global.Cydalio.Common.Constants.SkinColorConstants.BackColor_Black2010()
    End Function

    ''' <summary>
    ''' Trims white space from both ends, e.g. '  Top 10 ' becomes 'Top 10'.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function TrimString(ByVal text As Object) As Object
        Return DirectCast(text, String).Trim()
    End Function

    ''' <summary>
    ''' Shows a standard MessageBox with the given text, caption, buttons and icon, and returns the
    ''' button pressed as a DialogResult.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ShowMessageBox(ByVal text As Object, ByVal caption As Object, ByVal buttons As System.Windows.Forms.MessageBoxButtons, ByVal icon As System.Windows.Forms.MessageBoxIcon) As System.Windows.Forms.DialogResult
        Return System.Windows.Forms.MessageBox.Show(DirectCast(text, String), DirectCast(caption, String), buttons, icon)
    End Function

    ''' <summary>
    ''' Calls the form's IsObjectinLocalRepository and returns its Boolean.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallIsObjectinLocalRepository(ByVal form As Object) As Boolean
        Return DirectCast(form, FormCalculatedSet).IsObjectinLocalRepository()
    End Function

    ''' <summary>
    ''' Reads the form's Hierarchy. The hierarchy helpers in this file take that object when it is a
    ''' Connectors.Olap.Hierarchy.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetHierarchy(ByVal form As Object) As Object
        Return DirectCast(form, FormCalculatedSet).Hierarchy
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetCalculatedSetExpression(ByVal calculatedSet As Object, ByVal expression As Object)
        DirectCast(calculatedSet, Global.Cydalio.Connectors.Olap.CalculatedSet).Expression = DirectCast(expression, String)
    End Sub

    ''' <summary>
    ''' Sets Name on a BaseObject. Caption and UniqueName have matching setters below, each casting
    ''' its value to String.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetObjectName(ByVal baseObject As Object, ByVal name As Object)
        DirectCast(baseObject, Global.Cydalio.Connectors.Olap.BaseObject).Name = DirectCast(name, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetObjectCaption(ByVal baseObject As Object, ByVal caption As Object)
        DirectCast(baseObject, Global.Cydalio.Connectors.Olap.BaseObject).Caption = DirectCast(caption, String)
    End Sub

    ''' <summary>
    ''' Joins three strings with &amp;, where Nothing counts as empty, e.g. '[', 'Top' and ']' give
    ''' '[Top]'.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ConcatThreeStrings(ByVal first As Object, ByVal second As Object, ByVal third As Object) As Object
        Return DirectCast(first, String) & DirectCast(second, String) & DirectCast(third, String)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetObjectUniqueName(ByVal baseObject As Object, ByVal uniqueName As Object)
        DirectCast(baseObject, Global.Cydalio.Connectors.Olap.BaseObject).UniqueName = DirectCast(uniqueName, String)
    End Sub

    ''' <summary>
    ''' Hides any Control, which sets its Visible property to False.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub HideControl(ByVal control As Object)
        DirectCast(control, System.Windows.Forms.Control).Hide()
    End Sub

    ''' <summary>
    ''' Reads the Levels of a Hierarchy; GetLevelCount counts them when they are a List(Of Level).
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetHierarchyLevels(ByVal hierarchy As Object) As Object
        Return DirectCast(hierarchy, Global.Cydalio.Connectors.Olap.Hierarchy).Levels
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLevelCount(ByVal list As Object) As Integer
        Return DirectCast(list, System.Collections.Generic.List(Of Global.Cydalio.Connectors.Olap.Level)).Count
    End Function

    ''' <summary>
    ''' Sets ImageList16 of a DialogSelectFilterMembers. InitializeFilterDialog calls Initialize on
    ''' the same dialog type with MyShowToolbar.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFilterDialogImageList(ByVal dialog As Object, ByVal imageList As Object)
        DirectCast(dialog, DialogSelectFilterMembers).ImageList16 = DirectCast(imageList, System.Windows.Forms.ImageList)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub InitializeFilterDialog(ByVal dialog As Object, ByVal MyShowToolbar As Boolean)
        DirectCast(dialog, DialogSelectFilterMembers).Initialize(MyShowToolbar)
    End Sub

    ''' <summary>
    ''' Reads DialogOk of a DialogSelectFilterMembers. ParserObjects and Mdx are read from the same
    ''' dialog type through their own helpers below.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetFilterDialogOk(ByVal dialog As Object) As Boolean
        Return DirectCast(dialog, DialogSelectFilterMembers).DialogOk
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetFilterDialogParserObjects(ByVal dialog As Object) As Object
        Return DirectCast(dialog, DialogSelectFilterMembers).ParserObjects
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetFilterDialogMdx(ByVal dialog As Object) As Object
        Return DirectCast(dialog, DialogSelectFilterMembers).Mdx
    End Function

    ''' <summary>
    ''' Calls the form's PrepareCalculatedSet and returns its Boolean. AddCalculatedSetToHierarchy
    ''' likewise returns the Boolean from Hierarchy.AddCalculatedSet.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallPrepareCalculatedSet(ByVal form As Object) As Boolean
        Return DirectCast(form, FormCalculatedSet).PrepareCalculatedSet()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function AddCalculatedSetToHierarchy(ByVal hierarchy As Object, ByVal calculatedSet As Object) As Boolean
        Return DirectCast(hierarchy, Global.Cydalio.Connectors.Olap.Hierarchy).AddCalculatedSet(DirectCast(calculatedSet, Global.Cydalio.Connectors.Olap.CalculatedSet))
    End Function

    ''' <summary>
    ''' Calls the form's IsValidName and returns its Boolean.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallIsValidName(ByVal form As Object) As Boolean
        Return DirectCast(form, FormCalculatedSet).IsValidName()
    End Function

    ''' <summary>
    ''' Reads Checked of a C1 InputCheckBox as a Boolean, the type SetCalculatedSetVisible takes.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetInputCheckBoxChecked(ByVal checkBox As Object) As Boolean
        Return DirectCast(checkBox, C1.Win.C1InputPanel.InputCheckBox).Checked
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetCalculatedSetVisible(ByVal calculatedSet As Object, ByVal visible As Boolean)
        DirectCast(calculatedSet, Global.Cydalio.Connectors.Olap.CalculatedSet).Visible = visible
    End Sub

    ''' <summary>
    ''' Reads KeyCode from KeyEventArgs, the key without modifier flags such as Shift or Control.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetKeyCode(ByVal args As Object) As System.Windows.Forms.Keys
        Return DirectCast(args, System.Windows.Forms.KeyEventArgs).KeyCode
    End Function

    ''' <summary>
    ''' Reads Enabled of any C1 RibbonItem.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRibbonItemEnabled(ByVal item As Object) As Boolean
        Return DirectCast(item, C1.Win.C1Ribbon.RibbonItem).Enabled
    End Function

    ''' <summary>
    ''' Invokes the form's OK click handler directly. It casts args to EventArgs, so any EventArgs
    ''' subclass is accepted; the Cancel and Help helpers below work the same way.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallButtonOkClick(ByVal form As Object, ByVal sender As Object, ByVal args As Object)
        DirectCast(form, FormCalculatedSet).OnButtonOkClick(sender, DirectCast(args, System.EventArgs))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallButtonCancelClick(ByVal form As Object, ByVal sender As Object, ByVal args As Object)
        DirectCast(form, FormCalculatedSet).OnButtonCancelClick(sender, DirectCast(args, System.EventArgs))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallButtonHelpClick(ByVal form As Object, ByVal sender As Object, ByVal args As Object)
        DirectCast(form, FormCalculatedSet).OnButtonHelpClick(sender, DirectCast(args, System.EventArgs))
    End Sub

    ''' <summary>
    ''' Sets Text on a C1 RibbonLabel; GetRibbonLabelText reads the same property.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetRibbonLabelText(ByVal label As Object, ByVal text As Object)
        DirectCast(label, C1.Win.C1Ribbon.RibbonLabel).Text = DirectCast(text, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRibbonLabelText(ByVal label As Object) As Object
        Return DirectCast(label, C1.Win.C1Ribbon.RibbonLabel).Text
    End Function

    ''' <summary>
    ''' Sets Value on a RibbonProgressBar, passing the value unchanged.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetProgressBarValue(ByVal progressBar As Object, ByVal value As Integer)
        DirectCast(progressBar, C1.Win.C1Ribbon.RibbonProgressBar).Value = value
    End Sub

    ''' <summary>
    ''' Calls Control.Refresh, which invalidates the control and its children and repaints them at
    ''' once. A changed label or progress value therefore shows before the calling code continues.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub RefreshControl(ByVal control As Object)
        DirectCast(control, System.Windows.Forms.Control).Refresh()
    End Sub

    ''' <summary>
    ''' Sets ImageList16 on a FormFunctions; the next two helpers read DialogOk and ParserFunction
    ''' from the same form type.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFunctionsImageList(ByVal form As Object, ByVal imageList As Object)
        DirectCast(form, FormFunctions).ImageList16 = DirectCast(imageList, System.Windows.Forms.ImageList)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetFunctionsDialogOk(ByVal form As Object) As Boolean
        Return DirectCast(form, FormFunctions).DialogOk
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetParserFunction(ByVal form As Object) As Object
        Return DirectCast(form, FormFunctions).ParserFunction
    End Function

    ''' <summary>
    ''' Calls GetCVInnerFunction on a ParserFunction. SetMemberInnerFunction casts its value to
    ''' CVInnerFunction before assigning it to a CVMember.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetInnerFunction(ByVal parserFunction As Object) As Object
        Return DirectCast(parserFunction, Global.Cydalio.OlapParser.ParserFunction).GetCVInnerFunction()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetMemberInnerFunction(ByVal member As Object, ByVal innerFunction As Object)
        DirectCast(member, Global.Cydalio.Connectors.Olap.CVMember).CVInnerFunction = DirectCast(innerFunction, Global.Cydalio.Connectors.Olap.CVInnerFunction)
    End Sub

    ''' <summary>
    ''' Sets FunctionalOption on a CVMember. The MemberOption argument is already typed, so only the
    ''' member is cast.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetMemberFunctionalOption(ByVal member As Object, ByVal memberOption As Global.Cydalio.Olap.Data.MemberOption)
        DirectCast(member, Global.Cydalio.Connectors.Olap.CVMember).FunctionalOption = memberOption
    End Sub

    ''' <summary>
    ''' Reads the form's ISuperToolTip. GetShowToolTips and GetC1SuperTooltip cast their argument to
    ''' Common.ISuperToolTip and read ShowToolTips and C1SuperTooltip from it.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSuperToolTip(ByVal form As Object) As Object
        Return DirectCast(form, FormCalculatedSet).ISuperToolTip
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetShowToolTips(ByVal toolTip As Object) As Boolean
        Return DirectCast(toolTip, Global.Cydalio.Common.ISuperToolTip).ShowToolTips
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetC1SuperTooltip(ByVal toolTip As Object) As Object
        Return DirectCast(toolTip, Global.Cydalio.Common.ISuperToolTip).C1SuperTooltip
    End Function

#End Region

End Class
End Namespace
