Imports C1.Win.C1InputPanel
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Strings
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser

Namespace Win.OLAP.Source
    ''' <summary>
    ''' Members the dialog's own pieces call that no piece declares, written over the controls its
    ''' InitializeComponent creates: the function list (ComboBoxFunction), the measure
    ''' (TextBoxMeasure), the three member groups (ChkIncludeMembers, chkMore, chkMore2 opening
    ''' GroupMembers/txtMember/btnMember and their 2 and 3), the condition and sort options
    ''' (cmbCondition, checkAscending/checkDescending, checkHierarchy) and the values (txtValue,
    ''' txtValue2). The function is written into the parser model ParserFunction.GetFunctionMdx reads:
    ''' FunctionName, and one parameter whose Expression is the measure, ValueExpression the value
    ''' (or the sort direction of Order), ValueExpression2 the upper value of Between/Outside,
    ''' Operator the condition and MembersExpression the members separated by "|".
    ''' </summary>
    Partial Public Class FormFunctions

        ' Member texts confirmed with OK during this run of the program, offered as suggestions in
        ' the matching member box the next time the dialog opens.
        Private Shared ReadOnly mvarUsedMembers As New AutoCompleteStringCollection
        Private Shared ReadOnly mvarUsedMembers2 As New AutoCompleteStringCollection
        Private Shared ReadOnly mvarUsedMembers3 As New AutoCompleteStringCollection

        Private Function GetUserSettingMatchedStringCollection() As AutoCompleteStringCollection
            Return mvarUsedMembers
        End Function

        Private Function GetUserSettingMatchedStringCollection2() As AutoCompleteStringCollection
            Return mvarUsedMembers2
        End Function

        Private Function GetUserSettingMatchedStringCollection3() As AutoCompleteStringCollection
            Return mvarUsedMembers3
        End Function

        ''' <summary>
        ''' Forgets the measure list, so QueryMeasures reads it afresh from the cube the dialog is
        ''' given (the constructors call this before the cube is stored).
        ''' </summary>
        Private Sub GetMeasureNames()
            mvarQueryMeasures = Nothing
        End Sub

        ''' <summary>
        ''' The cube's measures, read once the dialog has its cube; Nothing while it has none.
        ''' </summary>
        Private ReadOnly Property QueryMeasures() As CVMeasures
            Get
                If mvarQueryMeasures Is Nothing AndAlso mvarCube IsNot Nothing Then
                    mvarQueryMeasures = New CVMeasures
                    If mvarCube.Measures IsNot Nothing Then mvarQueryMeasures.AddRange(mvarCube.Measures)
                End If
                Return mvarQueryMeasures
            End Get
        End Property

        ''' <summary>The name of the function picked in ComboBoxFunction, "" when none is.</summary>
        Private ReadOnly Property SelectedFunctionName() As String
            Get
                If ComboBoxFunction.SelectedItem Is Nothing Then Return String.Empty
                Return ComboBoxFunction.SelectedItem.Text
            End Get
        End Property

        ''' <summary>
        ''' Shows the inputs the picked function uses: the measure for all but Head and Tail, the
        ''' sort options for Order, the condition for Filter, the value for the count, percent and
        ''' sum functions, Head, Tail and Filter, the second value for Filter Between/Outside.
        ''' </summary>
        Private Sub RefreshFunctionControls()
            Dim MyName As String = SelectedFunctionName
            Dim MyMeasure As Boolean = Not (MyName = "Head" OrElse MyName = "Tail")
            Dim MySort As Boolean = (MyName = "Order")
            Dim MyCondition As Boolean = (MyName = "Filter")
            Dim MyValue As Boolean = Not (MyName = "Order" OrElse MyName = "NonEmpty")
            Dim MySecondValue As Boolean = MyCondition AndAlso (cmbCondition.SelectedIndex = 6 OrElse cmbCondition.SelectedIndex = 7)

            GBMeasure.Visibility = ShownWhen(MyMeasure)
            TextBoxMeasure.Visibility = ShownWhen(MyMeasure)
            ButtonSelectMeasure.Visibility = ShownWhen(MyMeasure)
            GBConnector.Visibility = ShownWhen(MySort OrElse MyCondition)
            cmbCondition.Visibility = ShownWhen(MyCondition)
            checkAscending.Visibility = ShownWhen(MySort)
            checkDescending.Visibility = ShownWhen(MySort)
            checkHierarchy.Visibility = ShownWhen(MySort)
            GBValues.Visibility = ShownWhen(MyValue)
            txtValue.Visibility = ShownWhen(MyValue)
            txtValue2.Visibility = ShownWhen(MySecondValue)
        End Sub

        Private Shared Function ShownWhen(ByVal MyShown As Boolean) As Visibility
            Return If(MyShown, Visibility.Visible, Visibility.Collapsed)
        End Function

        ''' <summary>
        ''' Opens the member groups in cascade: the first while "Include members" is ticked, the
        ''' second while "More" is ticked too, the third while the second "More" is ticked too.
        ''' </summary>
        Private Sub CheckValues()
            Dim MyShow1 As Boolean = ChkIncludeMembers.Checked
            Dim MyShow2 As Boolean = MyShow1 AndAlso chkMore.Checked
            Dim MyShow3 As Boolean = MyShow2 AndAlso chkMore2.Checked

            GroupMembers.Visibility = ShownWhen(MyShow1)
            txtMember.Visibility = ShownWhen(MyShow1)
            btnMember.Visibility = ShownWhen(MyShow1)
            chkMore.Visibility = ShownWhen(MyShow1)
            GroupMembers2.Visibility = ShownWhen(MyShow2)
            txtMember2.Visibility = ShownWhen(MyShow2)
            btnMember2.Visibility = ShownWhen(MyShow2)
            chkMore2.Visibility = ShownWhen(MyShow2)
            GroupMembers3.Visibility = ShownWhen(MyShow3)
            txtMember3.Visibility = ShownWhen(MyShow3)
            btnMember3.Visibility = ShownWhen(MyShow3)
        End Sub

        ''' <summary>
        ''' Puts the first three non-empty member expressions into the member boxes (Text and Tag),
        ''' ticks the boxes that open the groups filled and shows them. Further members are ignored.
        ''' </summary>
        Private Sub PrepareGridMembers(ByRef MyMembers As CPStrings)
            Dim MyBoxes() As InputTextBox = {txtMember, txtMember2, txtMember3}
            Dim MySlot As Integer = 0

            For Each MyBox As InputTextBox In MyBoxes
                MyBox.Text = String.Empty
                MyBox.Tag = Nothing
            Next

            If MyMembers IsNot Nothing Then
                For Each MyItem As Object In MyMembers
                    Dim MyText As String = CStr(MyItem)
                    If MySlot > MyBoxes.Length - 1 Then Exit For
                    If String.IsNullOrEmpty(MyText) Then Continue For
                    MyBoxes(MySlot).Text = MyText
                    MyBoxes(MySlot).Tag = MyText
                    MySlot += 1
                Next
            End If

            ChkIncludeMembers.Checked = (MySlot > 0)
            chkMore.Checked = (MySlot > 1)
            chkMore2.Checked = (MySlot > 2)
            CheckValues()
        End Sub

        ''' <summary>
        ''' The MDX of the measure in TextBoxMeasure: the unique name of the measure, calculated
        ''' member or server object in its Tag, a pivot measure's name, else [Measures].[text].
        ''' </summary>
        Private ReadOnly Property MeasureUniqueName() As String
            Get
                Dim MyTag As Object = TextBoxMeasure.Tag
                If TypeOf MyTag Is BaseObject Then Return CType(MyTag, BaseObject).UniqueName
                If TypeOf MyTag Is PivotMeasure Then Return CType(MyTag, PivotMeasure).Name
                If String.IsNullOrEmpty(TextBoxMeasure.Text) Then Return String.Empty
                Return "[Measures].[" & TextBoxMeasure.Text & "]"
            End Get
        End Property

        ''' <summary>
        ''' The members of the open groups, as their Tag (a member's unique name) or else their
        ''' text, separated by "|".
        ''' </summary>
        Private ReadOnly Property SelectedMembersExpression() As String
            Get
                Dim MyNames As New List(Of String)
                Dim MyBoxes() As InputTextBox = {txtMember, txtMember2, txtMember3}
                Dim MyOpen() As Boolean = {ChkIncludeMembers.Checked,
                                           ChkIncludeMembers.Checked AndAlso chkMore.Checked,
                                           ChkIncludeMembers.Checked AndAlso chkMore.Checked AndAlso chkMore2.Checked}
                For i As Integer = 0 To MyBoxes.Length - 1
                    If Not MyOpen(i) Then Continue For
                    Dim MyName As String
                    If TypeOf MyBoxes(i).Tag Is BaseObject Then
                        MyName = CType(MyBoxes(i).Tag, BaseObject).UniqueName
                    ElseIf TypeOf MyBoxes(i).Tag Is String Then
                        MyName = CStr(MyBoxes(i).Tag)
                    Else
                        MyName = MyBoxes(i).Text
                    End If
                    If Not String.IsNullOrEmpty(MyName) Then MyNames.Add(MyName)
                Next
                Return String.Join("|", MyNames)
            End Get
        End Property

        ''' <summary>
        ''' Writes the function the controls describe into mvarParserFunction (a new one when there
        ''' is none): its name and type, and its one parameter.
        ''' </summary>
        Private Sub BuildFunction()
            Dim MyName As String = SelectedFunctionName
            Dim MyType As PredefinedMdxFunctions
            Dim MyParameter As New ParserFunctionParameter
            Dim MyValue As String = txtValue.Value.ToString(System.Globalization.CultureInfo.InvariantCulture)

            If mvarParserFunction Is Nothing Then mvarParserFunction = New ParserFunction()
            If String.IsNullOrEmpty(MyName) Then Exit Sub

            mvarParserFunction.FunctionName = MyName
            mvarParserFunction.FunctionExpression = MyName
            If [Enum].TryParse(MyName, MyType) Then mvarParserFunction.Type = MyType

            MyParameter.Expression = MeasureUniqueName
            MyParameter.MembersExpression = SelectedMembersExpression

            Select Case MyName
                Case "Order"
                    ' The direction goes into a second parameter, where the loader
                    ' (InitialiseControls) and GetFunctionMdx both read it. ASC/DESC keep the
                    ' hierarchy; BASC/BDESC break it.
                    Dim MySort As New ParserFunctionParameter
                    If checkAscending.Checked Then
                        MySort.ValueExpression = If(checkHierarchy.Checked, "ASC", "BASC")
                    Else
                        MySort.ValueExpression = If(checkHierarchy.Checked, "DESC", "BDESC")
                    End If
                    mvarParserFunction.FunctionParameters.Clear()
                    mvarParserFunction.FunctionParameters.Add(MyParameter)
                    mvarParserFunction.FunctionParameters.Add(MySort)
                    Exit Sub

                Case "NonEmpty"

                Case "Filter"
                    MyParameter.IsNumeric = True
                    MyParameter.ValueNumeric = CDbl(txtValue.Value)
                    MyParameter.ValueExpression = MyValue
                    Select Case cmbCondition.SelectedIndex
                        Case 0 : MyParameter.Operator = CVFunctionOperator.OperatorLess
                        Case 1 : MyParameter.Operator = CVFunctionOperator.OperatorLessOrEqual
                        Case 2 : MyParameter.Operator = CVFunctionOperator.OperatorEqual
                        Case 3 : MyParameter.Operator = CVFunctionOperator.OperatorMoreOrEqual
                        Case 4 : MyParameter.Operator = CVFunctionOperator.OperatorMore
                        Case 5 : MyParameter.Operator = CVFunctionOperator.OperatorDifferent
                        Case 6 : MyParameter.Operator = CVFunctionOperator.OperatorBetween
                        Case 7 : MyParameter.Operator = CVFunctionOperator.OperatorOutside
                    End Select
                    MyParameter.ValueExpression2 = txtValue2.Value.ToString(System.Globalization.CultureInfo.InvariantCulture)

                Case Else
                    ' The count, percent and sum functions, Head and Tail take the value.
                    MyParameter.IsNumeric = True
                    MyParameter.ValueNumeric = CDbl(txtValue.Value)
                    MyParameter.ValueExpression = MyValue
            End Select

            mvarParserFunction.FunctionParameters.Clear()
            mvarParserFunction.FunctionParameters.Add(MyParameter)
        End Sub

        ''' <summary>
        ''' Writes the function from the controls and keeps the member texts of the open groups as
        ''' suggestions for their boxes.
        ''' </summary>
        Private Sub SaveFilter()
            BuildFunction()
            If ChkIncludeMembers.Checked AndAlso Not String.IsNullOrEmpty(txtMember.Text) AndAlso Not mvarUsedMembers.Contains(txtMember.Text) Then mvarUsedMembers.Add(txtMember.Text)
            If chkMore.Checked AndAlso Not String.IsNullOrEmpty(txtMember2.Text) AndAlso Not mvarUsedMembers2.Contains(txtMember2.Text) Then mvarUsedMembers2.Add(txtMember2.Text)
            If chkMore2.Checked AndAlso Not String.IsNullOrEmpty(txtMember3.Text) AndAlso Not mvarUsedMembers3.Contains(txtMember3.Text) Then mvarUsedMembers3.Add(txtMember3.Text)
        End Sub

        Private Sub OnFunctionControlChanged(ByVal MySender As Object, ByVal e As EventArgs) Handles ComboBoxFunction.SelectedIndexChanged, cmbCondition.SelectedIndexChanged
            RefreshFunctionControls()
        End Sub

        Private Sub OnMemberBoxChanged(ByVal MySender As Object, ByVal e As EventArgs) Handles ChkIncludeMembers.CheckedChanged, chkMore.CheckedChanged, chkMore2.CheckedChanged
            CheckValues()
        End Sub

    End Class
End Namespace
