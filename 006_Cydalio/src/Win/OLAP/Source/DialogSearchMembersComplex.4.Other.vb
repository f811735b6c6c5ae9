' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Connectors
Imports Cydalio.Win.OLAP.Source.MembersExplorer
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP.Source
Partial Public Class DialogSearchMembersComplex

' Moved out of DialogSearchMembersComplex.4.vb: MemberPropertySearchConditions (nothing reads it) reads condition boxes and
' SearchConditionTypeEnum values (And, But, Except...) of another designer of the dialog.

    Public ReadOnly Property MemberPropertySearchConditions() As MemberPropertySearchConditions
        Get
            ' Builds up to three property conditions from rows 1 to 3 in order. It returns an
            ' empty collection when property search is unchecked.
            Dim objSearchConditions As New MemberPropertySearchConditions

            If Not chkSearchProperties.Checked Then
                Return objSearchConditions
            End If

            'First condition
            If ipRow1.Visibility = C1.Win.C1InputPanel.Visibility.Visible Then
                ' Row 1's operator always stays None; only its condition type is read from a
                ' combo.
                Dim eOperator1 As SearchOperatorTypeEnum = SearchOperatorTypeEnum.None
                Dim eType1 As SearchConditionTypeEnum = SearchConditionTypeEnum.[And]
                Dim strProperty1 As String = String.Empty
                Dim strValue1 As String = String.Empty

                ' DirectCast requires the selected item and the box value to be a String or
                ' Nothing; any other type throws InvalidCastException.
                strProperty1 = DirectCast(cboProperty1.SelectedItem, String)
                strValue1 = DirectCast(txtValue1.Value, String)

                If String.IsNullOrEmpty(strProperty1) Then
                    Return objSearchConditions
                End If

                If String.IsNullOrEmpty(strValue1) Then
                    Return objSearchConditions
                End If

                ' Condition index mapping: 0 But, 1 EqualTo, 2 Except, 3 Or, 4 NotEqualTo, 5
                ' GreaterThan, 6 and 7 LessThan. Any other index, such as -1 when nothing is
                ' selected, keeps the default And.
                Select Case cboCondition1.SelectedIndex
                    Case 0
                        eType1 = SearchConditionTypeEnum.But
                    Case 1
                        eType1 = SearchConditionTypeEnum.EqualTo
                    Case 2
                        eType1 = SearchConditionTypeEnum.Except
                    Case 3
                        eType1 = SearchConditionTypeEnum.[Or]
                    Case 4
                        eType1 = SearchConditionTypeEnum.NotEqualTo
                    Case 5
                        eType1 = SearchConditionTypeEnum.GreaterThan
                    Case 6
                        eType1 = SearchConditionTypeEnum.LessThan
                    Case 7
                        eType1 = SearchConditionTypeEnum.LessThan
                End Select

                If Not String.IsNullOrEmpty(strProperty1) AndAlso Not String.IsNullOrEmpty(strValue1) Then
                    Dim objCondition1 As New MemberPropertySearchCondition(eOperator1, strProperty1, eType1, strValue1)
                    objSearchConditions.Add(objCondition1)
                End If
            End If

            ' Each later row is read only if every earlier row added a condition. So a hidden or
            ' incomplete row 1 ends the chain with an empty collection.
            If objSearchConditions.Count <= 0 Then
                Return objSearchConditions
            End If

            'Second condition
            If ipRow2.Visibility = C1.Win.C1InputPanel.Visibility.Visible Then
                Dim eOperator2 As SearchOperatorTypeEnum = SearchOperatorTypeEnum.None
                Dim eType2 As SearchConditionTypeEnum = SearchConditionTypeEnum.[And]
                Dim strProperty2 As String = String.Empty
                Dim strValue2 As String = String.Empty

                strProperty2 = DirectCast(cboProperty2.SelectedItem, String)
                strValue2 = DirectCast(txtValue2.Value, String)

                If String.IsNullOrEmpty(strProperty2) Then
                    Return objSearchConditions
                End If

                If String.IsNullOrEmpty(strValue2) Then
                    Return objSearchConditions
                End If

                ' Operator index mapping: 0 Contains, 1 NotContain, 2 Like, 3 NotLike; any other
                ' index, including no selection, gives NotContain.
                Select Case cboOperator2.SelectedIndex
                    Case 0
                        eOperator2 = SearchOperatorTypeEnum.Contains
                    Case 1
                        eOperator2 = SearchOperatorTypeEnum.NotContain
                    Case 2
                        eOperator2 = SearchOperatorTypeEnum.[Like]
                    Case 3
                        eOperator2 = SearchOperatorTypeEnum.NotLike
                    Case Else
                        eOperator2 = SearchOperatorTypeEnum.NotContain
                End Select

                ' Row 2's condition type uses the same index mapping as row 1.
                Select Case cboCondition2.SelectedIndex
                    Case 0
                        eType2 = SearchConditionTypeEnum.But
                    Case 1
                        eType2 = SearchConditionTypeEnum.EqualTo
                    Case 2
                        eType2 = SearchConditionTypeEnum.Except
                    Case 3
                        eType2 = SearchConditionTypeEnum.[Or]
                    Case 4
                        eType2 = SearchConditionTypeEnum.NotEqualTo
                    Case 5
                        eType2 = SearchConditionTypeEnum.GreaterThan
                    Case 6
                        eType2 = SearchConditionTypeEnum.LessThan
                    Case 7
                        eType2 = SearchConditionTypeEnum.LessThan
                End Select

                If Not String.IsNullOrEmpty(strProperty2) AndAlso Not String.IsNullOrEmpty(strValue2) Then
                    Dim objCondition2 As New MemberPropertySearchCondition(eOperator2, strProperty2, eType2, strValue2)
                    objSearchConditions.Add(objCondition2)
                End If
            End If

            ' Row 3 is reached only when rows 1 and 2 both added a condition, i.e. when the count
            ' is 2.
            If objSearchConditions.Count <= 1 Then
                Return objSearchConditions
            End If

            'Third condition
            If ipRow3.Visibility = C1.Win.C1InputPanel.Visibility.Visible Then
                Dim eOperator3 As SearchOperatorTypeEnum = SearchOperatorTypeEnum.None
                Dim eType3 As SearchConditionTypeEnum = SearchConditionTypeEnum.[And]
                Dim strProperty3 As String = String.Empty
                Dim strValue3 As String = String.Empty

                strProperty3 = DirectCast(cboProperty3.SelectedItem, String)
                strValue3 = DirectCast(txtValue3.Value, String)

                If String.IsNullOrEmpty(strProperty3) Then
                    Return objSearchConditions
                End If

                If String.IsNullOrEmpty(strValue3) Then
                    Return objSearchConditions
                End If

                ' Row 3 uses the same operator and condition mappings as row 2.
                Select Case cboOperator3.SelectedIndex
                    Case 0
                        eOperator3 = SearchOperatorTypeEnum.Contains
                    Case 1
                        eOperator3 = SearchOperatorTypeEnum.NotContain
                    Case 2
                        eOperator3 = SearchOperatorTypeEnum.[Like]
                    Case 3
                        eOperator3 = SearchOperatorTypeEnum.NotLike
                    Case Else
                        eOperator3 = SearchOperatorTypeEnum.NotContain
                End Select

                Select Case cboCondition3.SelectedIndex
                    Case 0
                        eType3 = SearchConditionTypeEnum.But
                    Case 1
                        eType3 = SearchConditionTypeEnum.EqualTo
                    Case 2
                        eType3 = SearchConditionTypeEnum.Except
                    Case 3
                        eType3 = SearchConditionTypeEnum.[Or]
                    Case 4
                        eType3 = SearchConditionTypeEnum.NotEqualTo
                    Case 5
                        eType3 = SearchConditionTypeEnum.GreaterThan
                    Case 6
                        eType3 = SearchConditionTypeEnum.LessThan
                    Case 7
                        eType3 = SearchConditionTypeEnum.LessThan
                End Select

                If Not String.IsNullOrEmpty(strProperty3) AndAlso Not String.IsNullOrEmpty(strValue3) Then
                    Dim objCondition3 As New MemberPropertySearchCondition(eOperator3, strProperty3, eType3, strValue3)
                    objSearchConditions.Add(objCondition3)
                End If
            End If

            ' The result holds between zero and three conditions, in row order.
            Return objSearchConditions

        End Get
    End Property

End Class
End Namespace
