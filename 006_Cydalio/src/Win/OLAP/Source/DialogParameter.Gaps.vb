Imports Cydalio.Solutions

Namespace Win.OLAP.Source
    ''' <summary>
    ''' Members the dialog's constructors, its Accept and its callers need that no piece declares,
    ''' written over the controls its InitializeComponent creates (txtName, txtPrompt,
    ''' cmbParameterDatatype, cmbItemType, txtStartingPosition, RBSubstitutionSingle/All,
    ''' txtDefaultValue, RBDefaultValues*/RBAvailableValues* None/List/Query, the lists and queries
    ''' in PVSDefault/PVSAvailable, tvDependents) and the model PivotParameter holds.
    ''' </summary>
    Partial Public Class DialogParameter

        ''' <summary>The type and item lists offered, one entry per value, in enum order.</summary>
        Private Sub SetFormProperties()
            cmbParameterDatatype.Items.Clear()
            For Each MyName As String In [Enum].GetNames(GetType(PivotParameterTypeEnum))
                cmbParameterDatatype.Items.Add(MyName)
            Next
            cmbItemType.Items.Clear()
            For Each MyName As String In [Enum].GetNames(GetType(PivotParameterItemEnum))
                cmbItemType.Items.Add(MyName)
            Next
        End Sub

        ''' <summary>
        ''' Sets the controls from the parameter being edited, or from a new parameter of the query
        ''' when none is given.
        ''' </summary>
        Private Sub InitialiseControlState(Optional ByRef MyParameter As PivotParameter = Nothing)
            If MyParameter Is Nothing Then MyParameter = New PivotParameter(mvarQuery)
            mvarPivotParameter = MyParameter

            txtName.Text = MyParameter.Name
            txtPrompt.Text = MyParameter.Prompt
            txtDefaultValue.Text = MyParameter.DefaultValue
            txtStartingPosition.Text = MyParameter.StartPosition.ToString()
            cmbParameterDatatype.SelectedIndex = IndexIn(cmbParameterDatatype, MyParameter.Type)
            cmbItemType.SelectedIndex = IndexIn(cmbItemType, MyParameter.Item)
            RBSubstitutionAll.Checked = (MyParameter.SubstituteMode = PivotParameterSubstituteEnum.ParamSubstituteAll)
            RBSubstitutionSingle.Checked = Not RBSubstitutionAll.Checked

            RBDefaultValuesNone.Checked = (MyParameter.DefaultMode = PivotParameterDefaultEnum.ParamDefaultNone)
            RBDefaultValuesList.Checked = (MyParameter.DefaultMode = PivotParameterDefaultEnum.ParamDefaultList)
            RBDefaultValuesQuery.Checked = (MyParameter.DefaultMode = PivotParameterDefaultEnum.ParamDefaultQuery)
            RBAvailableValuesNone.Checked = (MyParameter.AvailableMode = PivotParameterAvailableEnum.ParamAvailableNone)
            RBAvailableValuesList.Checked = (MyParameter.AvailableMode = PivotParameterAvailableEnum.ParamAvailableList)
            RBAvailableValuesQuery.Checked = (MyParameter.AvailableMode = PivotParameterAvailableEnum.ParamAvailableQuery)

            PVSDefault.Query = mvarQuery
            PVSAvailable.Query = mvarQuery
            PVSDefault.Parameter = MyParameter
            PVSAvailable.Parameter = MyParameter
            PVSDefault.LoadList(MyParameter.DefaultList)
            PVSAvailable.LoadList(MyParameter.AvailableList)

            tvDependents.Nodes.Clear()
            If MyParameter.LinkedParameters IsNot Nothing Then
                For Each MyLinked As Object In MyParameter.LinkedParameters
                    tvDependents.Nodes.Add(CStr(MyLinked))
                Next
            End If
        End Sub

        ''' <summary>The combo index of an enum value: its position among the combo's entries.</summary>
        Private Shared Function IndexIn(ByVal MyCombo As ComboBox, ByVal MyValue As [Enum]) As Integer
            Return MyCombo.Items.IndexOf(MyValue.ToString())
        End Function

        ''' <summary>
        ''' Checks the form (a name, unique among the query's other parameters, and a whole
        ''' starting position) and writes it onto the parameter; False, with the reason shown, when
        ''' a check fails.
        ''' </summary>
        Private Function SaveControlState() As Boolean
            Dim MyName As String = txtName.Text.Trim()
            Dim MyPosition As Integer
            If String.IsNullOrEmpty(MyName) Then
                MessageBox.Show("The parameter needs a name.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            If Not Integer.TryParse(txtStartingPosition.Text.Trim(), MyPosition) OrElse MyPosition < 0 Then
                MessageBox.Show("The starting position must be a whole number from 0.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            If mvarQuery IsNot Nothing AndAlso mvarQuery.PivotParameters IsNot Nothing Then
                For Each MyOther As PivotParameter In mvarQuery.PivotParameters
                    If MyOther IsNot mvarPivotParameter AndAlso String.Equals(MyOther.Name, MyName, StringComparison.OrdinalIgnoreCase) Then
                        MessageBox.Show("Parameter Name already exists", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return False
                    End If
                Next
            End If
            If mvarPivotParameter Is Nothing Then mvarPivotParameter = New PivotParameter(mvarQuery)
            UpdateParameter(mvarPivotParameter)
            Return True
        End Function

        ''' <summary>Writes the form's values onto the given parameter.</summary>
        Public Sub UpdateParameter(ByRef MyParameter As PivotParameter)
            Dim MyPosition As Integer
            MyParameter.Name = txtName.Text.Trim()
            MyParameter.Prompt = txtPrompt.Text.Trim()
            MyParameter.DefaultValue = txtDefaultValue.Text
            If Integer.TryParse(txtStartingPosition.Text.Trim(), MyPosition) Then MyParameter.StartPosition = MyPosition
            If cmbParameterDatatype.SelectedIndex >= 0 Then
                MyParameter.Type = CType([Enum].Parse(GetType(PivotParameterTypeEnum), CStr(cmbParameterDatatype.SelectedItem)), PivotParameterTypeEnum)
            End If
            If cmbItemType.SelectedIndex >= 0 Then
                MyParameter.Item = CType([Enum].Parse(GetType(PivotParameterItemEnum), CStr(cmbItemType.SelectedItem)), PivotParameterItemEnum)
            End If
            MyParameter.SubstituteMode = If(RBSubstitutionAll.Checked, PivotParameterSubstituteEnum.ParamSubstituteAll, PivotParameterSubstituteEnum.ParamSubstituteSingle)

            If RBDefaultValuesList.Checked Then
                MyParameter.DefaultMode = PivotParameterDefaultEnum.ParamDefaultList
            ElseIf RBDefaultValuesQuery.Checked Then
                MyParameter.DefaultMode = PivotParameterDefaultEnum.ParamDefaultQuery
            Else
                MyParameter.DefaultMode = PivotParameterDefaultEnum.ParamDefaultNone
            End If
            If RBAvailableValuesList.Checked Then
                MyParameter.AvailableMode = PivotParameterAvailableEnum.ParamAvailableList
            ElseIf RBAvailableValuesQuery.Checked Then
                MyParameter.AvailableMode = PivotParameterAvailableEnum.ParamAvailableQuery
            Else
                MyParameter.AvailableMode = PivotParameterAvailableEnum.ParamAvailableNone
            End If

            MyParameter.DefaultList = PVSDefault.ReadList().Clone()
            MyParameter.AvailableList = PVSAvailable.ReadList().Clone()
            MyParameter.DefaultQuery = PVSDefault.ParamQuery.Clone()
            MyParameter.AvailableQuery = PVSAvailable.ParamQuery.Clone()
        End Sub

        ''' <summary>
        ''' Select: the text to substitute is picked in the query's MDX, and DialogParameterDefaultValue writes it and its
        ''' occurrence into the form (the first commit's handler, DialogParameter.3.Other, places the popup on panels of
        ''' another designer).
        ''' </summary>
        Private Sub OnButtonSelectDefaultValue(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonSelectDefaultValue.Click
            Using MyDialog As New DialogParameterDefaultValue(Me, Me.ColorSchema)
                MyDialog.ShowDialog(Me)
            End Using
        End Sub

        ''' <summary>
        ''' Accept takes a name, a prompt, the text to substitute and a numeric starting position, as the first commit's
        ''' UpdateButtonStatus (DialogParameter.3.Other, over another designer's caption and value grids) asked.
        ''' </summary>
        Private Sub UpdateButtonStatus() Handles txtName.TextChanged, txtPrompt.TextChanged, txtDefaultValue.TextChanged, txtStartingPosition.TextChanged
            If Me.mvarFirstPass Then Exit Sub
            Me.ButtonOK.Enabled = Me.txtName.Text.Trim.Length > 0 AndAlso Me.txtPrompt.Text.Trim.Length > 0 AndAlso
                                  Me.txtDefaultValue.Text.Trim.Length > 0 AndAlso IsNumeric(Me.txtStartingPosition.Text)
        End Sub

    End Class
End Namespace
