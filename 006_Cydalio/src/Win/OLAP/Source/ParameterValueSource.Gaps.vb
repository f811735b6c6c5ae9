Imports Cydalio.Solutions

Namespace Win.OLAP.Source
    ''' <summary>
    ''' Members the control's pieces, its designer and DialogParameter need that no piece declares,
    ''' written over the substitution list grid its InitializeComponent creates
    ''' (C1FlexSubstitutionList: No., Displayed value, Substitution value).
    ''' </summary>
    Partial Public Class ParameterValueSource

        Private mvarParameter As PivotParameter

        ''' <summary>The parameter whose values the control shows (the designer sets Nothing).</summary>
        Public Property Parameter() As PivotParameter
            Get
                Return mvarParameter
            End Get
            Set(ByVal Value As PivotParameter)
                mvarParameter = Value
            End Set
        End Property

        ''' <summary>
        ''' Reads the grid again after a row is added or removed: the list and the button states
        ''' follow it.
        ''' </summary>
        Private Sub ResetSubstitutionList()
            ButtonDeleteListItem.Enabled = C1FlexSubstitutionList.Rows.Count > C1FlexSubstitutionList.Rows.Fixed
            ReadList()
            RaiseEvent ButtonStatusChanged()
        End Sub

        ''' <summary>Shows the given list in the grid, one row per item (its displayed and substitution value).</summary>
        Friend Sub LoadList(ByVal MyList As PivotParameterSubstitutionList)
            ' The grid was laid out by the constructor (InitSubstitutionGrid); only its rows go.
            C1FlexSubstitutionList.Rows.Count = C1FlexSubstitutionList.Rows.Fixed
            If MyList IsNot Nothing Then
                For Each MyItem As IPivotParameterSubstitutionItem In MyList
                    With C1FlexSubstitutionList
                        .Rows.Count = .Rows.Count + 1
                        .SetData(.Rows.Count - 1, 0, (.Rows.Count - 1).ToString())
                        .SetData(.Rows.Count - 1, 1, MyItem.DisplayName)
                        .SetData(.Rows.Count - 1, 2, MyItem.KeyName)
                    End With
                Next
            End If
            ButtonDeleteListItem.Enabled = C1FlexSubstitutionList.Rows.Count > C1FlexSubstitutionList.Rows.Fixed
        End Sub

        ''' <summary>
        ''' The list the grid holds: one item per row with both a displayed and a substitution
        ''' value; it is kept as the control's List.
        ''' </summary>
        Friend Function ReadList() As PivotParameterSubstitutionList
            List.Clear()
            For MyRow As Integer = C1FlexSubstitutionList.Rows.Fixed To C1FlexSubstitutionList.Rows.Count - 1
                Dim MyItem As New PivotParameterSubstitutionItem
                MyItem.DisplayName = Trim(CStr(C1FlexSubstitutionList(MyRow, FIELD_DISPLAY)))
                MyItem.KeyName = Trim(CStr(C1FlexSubstitutionList(MyRow, FIELD_KEY)))
                If MyItem.IsValid Then List.Add(MyItem)
            Next
            Return List
        End Function

    End Class
End Namespace
