' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Solutions

Namespace Win.OLAP.Source
Partial Public Class DialogParameter

' Moved out of DialogParameter.4.vb: CreateParameter (nothing calls it), UpdateParameter and the name handler (nothing wires it), written for
' another designer (txtCaption, txtDescription, txtPosition, cboItem, cboTypes, chkOptional...) and parameter model (SetName/SetCaption..., Expression,
' PivotParameterItemEnum.Name...); DialogParameter.Gaps.vb writes UpdateParameter plainly (011's PowerPanels.125 calls it).

    Private Function CreateParameter() As Boolean

        ' When editing with more than one parameter, the name check also passes mvarParamId to
        ' Contains. Otherwise, any parameter with the trimmed name blocks creation.
        If mvarEdit AndAlso Query.Parameters.Count > 1 Then
            If Query.Parameters.Contains(txtName.Text.Trim, mvarParamId) Then
                ShowMessage("Parameter Name already exists", "CreateParameter", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Exit Function returns False, because nothing has been assigned to the result
                ' yet.
                Exit Function
            End If
        Else
            If Query.Parameters.Contains(txtName.Text.Trim) Then
                ShowMessage("Parameter Name already exists", "CreateParameter", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Function
            End If
        End If

        ' The new parameter replaces mvarPivotParameter only once the name check has passed, so a
        ' refused name leaves the previous parameter in place.
        mvarPivotParameter = New PivotParameter(CType(Query, IQuery))

        mvarPivotParameter.SetName(txtName.Text.Trim)
        mvarPivotParameter.SetDescription(txtDescription.Text.Trim)
        mvarPivotParameter.SetCaption(txtCaption.Text.Trim)
        ' CInt needs txtPosition to hold a number. Non-numeric text raises an exception before any
        ' of the settings below are applied.
        mvarPivotParameter.SetPosition(CInt(txtPosition.Text))

        ' The substitute is set only when Name or Value is checked. With neither checked, the
        ' parameter keeps whatever its constructor set.
        Select Case True
            Case rbtnSubstituteName.Checked
                mvarPivotParameter.SetSubstitute(PivotParameterSubstituteEnum.Name)
            Case rbtnSubstituteValue.Checked
                mvarPivotParameter.SetSubstitute(PivotParameterSubstituteEnum.Value)
        End Select

        mvarPivotParameter.SetExpression(mvarPivotParameter.Expression)

        ' The combo index maps to the item enum in list order, from 0 (Name) to 15 (Default). An
        ' index outside that range, such as -1 when nothing is selected, leaves the item unset, so
        ' the combo's entries must follow this order.
        Select Case cboItem.SelectedIndex
            Case 0 : mvarPivotParameter.SetPivotItem(PivotParameterItemEnum.Name)
            Case 1 : mvarPivotParameter.SetPivotItem(PivotParameterItemEnum.Value)
            Case 2 : mvarPivotParameter.SetPivotItem(PivotParameterItemEnum.ExpressText)
            Case 3 : mvarPivotParameter.SetPivotItem(PivotParameterItemEnum.ExpressNumber)
            Case 4 : mvarPivotParameter.SetPivotItem(PivotParameterItemEnum.Cube)
            Case 5 : mvarPivotParameter.SetPivotItem(PivotParameterItemEnum.Query)
            Case 6 : mvarPivotParameter.SetPivotItem(PivotParameterItemEnum.Catalog)
            Case 7 : mvarPivotParameter.SetPivotItem(PivotParameterItemEnum.Dimension)
            Case 8 : mvarPivotParameter.SetPivotItem(PivotParameterItemEnum.PropertyLevel)
            Case 9 : mvarPivotParameter.SetPivotItem(PivotParameterItemEnum.Table)
            Case 10 : mvarPivotParameter.SetPivotItem(PivotParameterItemEnum.Position)
            Case 11 : mvarPivotParameter.SetPivotItem(PivotParameterItemEnum.Unit)
            Case 12 : mvarPivotParameter.SetPivotItem(PivotParameterItemEnum.Level)
            Case 13 : mvarPivotParameter.SetPivotItem(PivotParameterItemEnum.ParamId)
            Case 14 : mvarPivotParameter.SetPivotItem(PivotParameterItemEnum.Description)
            Case 15 : mvarPivotParameter.SetPivotItem(PivotParameterItemEnum.Default)
        End Select

        ' Type indexes 0 to 6 map the same way. Any other index leaves the type as the constructor
        ' set it.
        Select Case cboTypes.SelectedIndex
            Case 0 : mvarPivotParameter.SetPivotType(PivotParameterTypeEnum.Text)
            Case 1 : mvarPivotParameter.SetPivotType(PivotParameterTypeEnum.Numeric)
            Case 2 : mvarPivotParameter.SetPivotType(PivotParameterTypeEnum.Term)
            Case 3 : mvarPivotParameter.SetPivotType(PivotParameterTypeEnum.DateTime)
            Case 4 : mvarPivotParameter.SetPivotType(PivotParameterTypeEnum.Measure)
            Case 5 : mvarPivotParameter.SetPivotType(PivotParameterTypeEnum.Dimension)
            Case 6 : mvarPivotParameter.SetPivotType(PivotParameterTypeEnum.Hierrchy)
        End Select

        ' Default and availability are reset to None first, so only the check boxes below can
        ' raise them.
        mvarPivotParameter.SetDefault(PivotParameterDefaultEnum.None)
        mvarPivotParameter.SetAvailable(PivotParameterAvailableEnum.None)

        ' If both Optional and Force are checked, Force is applied second and decides Available.
        ' Both setters read numAvailability, Optional through its Value and Force through its
        ' Text.
        If chkOptional.Checked Then
            mvarPivotParameter.SetOptional(numAvailability.Value)
            mvarPivotParameter.SetAvailable(PivotParameterAvailableEnum.Optional)
        End If

        If chkForce.Checked Then
            mvarPivotParameter.SetForce(numAvailability.Text)
            mvarPivotParameter.SetAvailable(PivotParameterAvailableEnum.Force)
        End If

        ' The same ordering holds for the default: User comes after Value and wins when both are
        ' checked, and both read numInstrument.
        If chkDefaultValue.Checked Then
            mvarPivotParameter.SetInstrument(numInstrument.Value)
            mvarPivotParameter.SetDefault(PivotParameterDefaultEnum.Value)
        End If

        If chkDefaultUser.Checked Then
            mvarPivotParameter.SetUser(numInstrument.Text)
            mvarPivotParameter.SetDefault(PivotParameterDefaultEnum.User)
        End If

        ' True is reached only after every setting has been applied to the new parameter.
        Return True
    End Function

    ''' <summary>
    ''' The same control-to-parameter mapping as in CreateParameter is applied to an existing
    ''' parameter in place, without the duplicate-name check. Only the parameter's members are
    ''' changed through the reference.
    ''' </summary>
    Public Sub UpdateParameter(ByRef MyParameter As PivotParameter)

        MyParameter.SetName(txtName.Text.Trim)
        MyParameter.SetDescription(txtDescription.Text.Trim)
        MyParameter.SetCaption(txtCaption.Text.Trim)
        ' As when creating, non-numeric position text raises an exception before the remaining
        ' settings are written.
        MyParameter.SetPosition(CInt(txtPosition.Text))

        Select Case True
            Case rbtnSubstituteName.Checked
                MyParameter.SetSubstitute(PivotParameterSubstituteEnum.Name)
            Case rbtnSubstituteValue.Checked
                MyParameter.SetSubstitute(PivotParameterSubstituteEnum.Value)
        End Select

        MyParameter.SetExpression(MyParameter.Expression)

        ' This mapping must stay identical to the one in CreateParameter, or created and updated
        ' parameters will read the combos differently.
        Select Case cboItem.SelectedIndex
            Case 0 : MyParameter.SetPivotItem(PivotParameterItemEnum.Name)
            Case 1 : MyParameter.SetPivotItem(PivotParameterItemEnum.Value)
            Case 2 : MyParameter.SetPivotItem(PivotParameterItemEnum.ExpressText)
            Case 3 : MyParameter.SetPivotItem(PivotParameterItemEnum.ExpressNumber)
            Case 4 : MyParameter.SetPivotItem(PivotParameterItemEnum.Cube)
            Case 5 : MyParameter.SetPivotItem(PivotParameterItemEnum.Query)
            Case 6 : MyParameter.SetPivotItem(PivotParameterItemEnum.Catalog)
            Case 7 : MyParameter.SetPivotItem(PivotParameterItemEnum.Dimension)
            Case 8 : MyParameter.SetPivotItem(PivotParameterItemEnum.PropertyLevel)
            Case 9 : MyParameter.SetPivotItem(PivotParameterItemEnum.Table)
            Case 10 : MyParameter.SetPivotItem(PivotParameterItemEnum.Position)
            Case 11 : MyParameter.SetPivotItem(PivotParameterItemEnum.Unit)
            Case 12 : MyParameter.SetPivotItem(PivotParameterItemEnum.Level)
            Case 13 : MyParameter.SetPivotItem(PivotParameterItemEnum.ParamId)
            Case 14 : MyParameter.SetPivotItem(PivotParameterItemEnum.Description)
            Case 15 : MyParameter.SetPivotItem(PivotParameterItemEnum.Default)
        End Select

        Select Case cboTypes.SelectedIndex
            Case 0 : MyParameter.SetPivotType(PivotParameterTypeEnum.Text)
            Case 1 : MyParameter.SetPivotType(PivotParameterTypeEnum.Numeric)
            Case 2 : MyParameter.SetPivotType(PivotParameterTypeEnum.Term)
            Case 3 : MyParameter.SetPivotType(PivotParameterTypeEnum.DateTime)
            Case 4 : MyParameter.SetPivotType(PivotParameterTypeEnum.Measure)
            Case 5 : MyParameter.SetPivotType(PivotParameterTypeEnum.Dimension)
            Case 6 : MyParameter.SetPivotType(PivotParameterTypeEnum.Hierrchy)
        End Select

        ' Because of this reset, unchecking a box in the dialog also clears the availability or
        ' default the parameter had before.
        MyParameter.SetDefault(PivotParameterDefaultEnum.None)
        MyParameter.SetAvailable(PivotParameterAvailableEnum.None)

        If chkOptional.Checked Then
            MyParameter.SetOptional(numAvailability.Value)
            MyParameter.SetAvailable(PivotParameterAvailableEnum.Optional)
        End If

        ' When both availability boxes are checked, Force overrides the Optional setting made just
        ' above.
        If chkForce.Checked Then
            MyParameter.SetForce(numAvailability.Text)
            MyParameter.SetAvailable(PivotParameterAvailableEnum.Force)
        End If

        If chkDefaultValue.Checked Then
            MyParameter.SetInstrument(numInstrument.Value)
            MyParameter.SetDefault(PivotParameterDefaultEnum.Value)
        End If

        ' When both default boxes are checked, User overrides Value.
        If chkDefaultUser.Checked Then
            MyParameter.SetUser(numInstrument.Text)
            MyParameter.SetDefault(PivotParameterDefaultEnum.User)
        End If

    End Sub

    Private Sub txtName_TextChanged(ByVal MySender As Object, ByVal e As EventArgs)
        ' InvokeCurrent runs on every change to the name text, not once when editing ends.
        InvokeCurrent()
    End Sub

End Class
End Namespace
