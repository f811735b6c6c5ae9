' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Common.Source
Imports Cydalio.OlapServer
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Source
Imports Cydalio.Win.Controls.Source.Components.Source
Imports Cydalio.Win.Controls.Source.Source
Imports Cydalio.Win.OLAP.Source.Components.Source
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Input
Imports Cydalio.Win.OLAP.Interface

Namespace Win.OLAP.Source
	Partial Public Class DialogParameter

' Moved out of DialogParameter.2.vb: InitialiseControlState and the key handler as written for another designer of the dialog (TabPageGeneral,
' comboBoxItemEnum/comboBoxAvailableEnum, UcParameterValueSource, RadioButtonKey..., ButtonDisplayHelp) and parameter model (Available, Default,
' Substitute, Description, Value); DialogParameter.Gaps.vb writes InitialiseControlState plainly over the controls InitializeComponent creates.

		Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)

			' The key code is compared against Enter, Escape and F1, and each one is sent to the
			' click handler of the matching button. Any other key falls through with nothing done.
			Dim MyKey As Keys

			MyKey = CType(e.KeyCode, Keys)

			If MyKey = Keys.Enter Then
				' Enter accepts the dialog only while ButtonDisplayHelp is visible. Otherwise the
				' key is dropped and nothing is confirmed.
				If Not ButtonDisplayHelp.Visible Then
					Exit Sub

				End If

				' The OK handler is called directly with no sender and empty arguments, so that
				' handler must not depend on the sender being a button.
				OnButtonOkClick(Nothing, EventArgs.Empty)

			ElseIf MyKey = Keys.Escape Then
				' Escape cancels the same way, without checking the state of any control first.
				OnButtonCancelClick(Nothing, EventArgs.Empty)

			ElseIf MyKey = Keys.F1 Then
				' F1 runs the help handler whether or not ButtonDisplayHelp is visible.
				OnButtonHelpClick(Nothing, EventArgs.Empty)

			End If

		End Sub

		''' <summary>
		''' Every control is first put into its starting state, and only then are the values of
		''' MyParameter laid over it. With Nothing, the dialog keeps Both for substitution, the
		''' first item and availability entries, and only the General tab enabled.
		''' </summary>
		Private Sub InitialiseControlState(Optional ByRef MyParameter As PivotParameter = Nothing)

			' Both is the substitution default. Only a Caption substitute in the parameter changes
			' it later, so every other substitute value leaves Both checked.
			RadioButtonBoth.Checked = True

			' The position of each entry is the index later matched to the parameter's Item value
			' (0 to 15), so these sixteen entries must stay in that numeric order.
			comboBoxItemEnum.Items.Add(My.Resources.ParameterItem0)
			comboBoxItemEnum.Items.Add(My.Resources.ParameterItem1)
			comboBoxItemEnum.Items.Add(My.Resources.ParameterItem2)
			comboBoxItemEnum.Items.Add(My.Resources.ParameterItem3)
			comboBoxItemEnum.Items.Add(My.Resources.ParameterItem4)
			comboBoxItemEnum.Items.Add(My.Resources.ParameterItem5)
			comboBoxItemEnum.Items.Add(My.Resources.ParameterItem6)
			comboBoxItemEnum.Items.Add(My.Resources.ParameterItem7)
			comboBoxItemEnum.Items.Add(My.Resources.ParameterItem8)
			comboBoxItemEnum.Items.Add(My.Resources.ParameterItem9)
			comboBoxItemEnum.Items.Add(My.Resources.ParameterItem10)
			comboBoxItemEnum.Items.Add(My.Resources.ParameterItem11)
			comboBoxItemEnum.Items.Add(My.Resources.ParameterItem12)
			comboBoxItemEnum.Items.Add(My.Resources.ParameterItem13)
			comboBoxItemEnum.Items.Add(My.Resources.ParameterItem14)
			comboBoxItemEnum.Items.Add(My.Resources.ParameterItem15)
			comboBoxItemEnum.SelectedIndex = 0

			' These seven entries are indexed 0 to 6 to match the parameter's Available value, in
			' the same way as the item list.
			comboBoxAvailableEnum.Items.Add(My.Resources.ParameterAvailable0)
			comboBoxAvailableEnum.Items.Add(My.Resources.ParameterAvailable1)
			comboBoxAvailableEnum.Items.Add(My.Resources.ParameterAvailable2)
			comboBoxAvailableEnum.Items.Add(My.Resources.ParameterAvailable3)
			comboBoxAvailableEnum.Items.Add(My.Resources.ParameterAvailable4)
			comboBoxAvailableEnum.Items.Add(My.Resources.ParameterAvailable5)
			comboBoxAvailableEnum.Items.Add(My.Resources.ParameterAvailable6)
			comboBoxAvailableEnum.SelectedIndex = 0

			' Only General starts enabled. The value source and default source tabs are opened
			' further down according to the parameter's type and default kind.
			TabPageGeneral.Enabled = True
			TabPageValueSource.Enabled = False
			TabPageDefaultSource.Enabled = False
			TabPageValueSource.Enabled = False
			TabPagePreview.Enabled = False
			DockingTabParameter.SelectedTab = TabPageGeneral

			' Both source controls get the query before their own initialisation runs, and both
			' receive the same parameter, which may be Nothing.
			UcParameterValueSource.Query = mvarQuery
			UcParameterDefaultSource.Query = mvarQuery
			UcParameterValueSource.InitialiseControlState(MyParameter)
			UcParameterDefaultSource.InitialiseControlState(MyParameter)

			' Each text box is filled only from a non-empty string, so an empty name, description
			' or value leaves the box as it was.
			If Not MyParameter Is Nothing Then

				With MyParameter
					If Not String.IsNullOrEmpty(.Name) Then
						TextBoxName.Text = .Name
					End If

					If Not String.IsNullOrEmpty(.Description) Then
						TextBoxDescription.Text = .Description
					End If

					If Not String.IsNullOrEmpty(.Value) Then
						TextBoxDefault.Text = .Value
					End If

					If .Substitute = PivotParameterSubstituteEnum.Caption Then
						RadioButtonCaption.Checked = True
					End If

					' A type other than Combo, Expression or Key checks none of these three
					' buttons.
					Select Case .Type
						Case PivotParameterTypeEnum.Combo
							radioButtonCombo.Checked = True

						Case PivotParameterTypeEnum.Expression
							RadioButtonExpression.Checked = True

						Case PivotParameterTypeEnum.Key
							RadioButtonKey.Checked = True

					End Select

					' The value source tab opens for every type except Combo, including a type
					' that no case above matches.
					If Not radioButtonCombo.Checked Then
						TabPageValueSource.Enabled = True
					End If

					' A default kind other than None, Value or Query leaves None unchecked, and
					' that also opens the default source tab below.
					Select Case .Default
						Case PivotParameterDefaultEnum.None
							RadioButtonDefaultNone.Checked = True

						Case PivotParameterDefaultEnum.Value
							RadioButtonDefaultValue.Checked = True

						Case PivotParameterDefaultEnum.Query
							RadioButtonDefaultQuery.Checked = True

					End Select

					If Not RadioButtonDefaultNone.Checked Then
						TabPageDefaultSource.Enabled = True
					End If

					' An Item from 0 to 15 selects the matching entry; for example, 3 selects the
					' fourth one. A value outside that range keeps the first entry chosen earlier.
					If comboBoxAvailableEnum.Items.Count > 0 Then
						Select Case CInt(.Item)
							Case 0 To 15
								comboBoxItemEnum.SelectedIndex = CInt(.Item)

						End Select
					End If

					' Available works the same way over 0 to 6. A value of 7 keeps index 0.
					If comboBoxAvailableEnum.Items.Count > 0 Then
						Select Case CInt(.Available)
							Case 0 To 6
								comboBoxAvailableEnum.SelectedIndex = CInt(.Available)

						End Select
					End If

				End With

			End If

		End Sub

End Class
End Namespace
