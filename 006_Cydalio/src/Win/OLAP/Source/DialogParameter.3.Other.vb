' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.

Namespace Win.OLAP.Source
    Partial Public Class DialogParameter

' Moved out of DialogParameter.3.vb: handlers nothing wires (and UpdateButtonStatus, which only they call), written for another designer
' (TabValues, TabPageDefaultValues/AvailableValues, GridDefaultValues, RBDefaultValuesSpecify, PanelDefaultValue, TextCaption).

        Private Sub OnRBDefaultValues_CheckedChanged(ByVal MySender As System.Object, ByVal e As System.EventArgs)

            ' While mvarFirstPass is set, this handler does nothing, so checking the radio buttons
            ' at that stage leaves the tabs and the grid unchanged.
            If Me.mvarFirstPass Then
                Exit Sub
            End If

            ' Select Case True takes the first checked button in the order None, Specify, Query.
            ' If none is checked, nothing changes.
            Select Case True

                Case Me.RBDefaultValuesNone.Checked

                    ' None only disables the page. It neither changes which tab is selected nor
                    ' touches the grid.
                    Me.TabPageDefaultValues.Enabled = False

                Case Me.RBDefaultValuesSpecify.Checked

                    ' The guards only skip assigning a value that is already in place. Specify and
                    ' Query both enable the default values page and bring it to the front.
                    If Not Me.TabPageDefaultValues.Enabled Then
                        Me.TabPageDefaultValues.Enabled = True
                    End If

                    If Not Me.TabValues.SelectedTab Is Me.TabPageDefaultValues Then
                        Me.TabValues.SelectedTab = Me.TabPageDefaultValues
                    End If

                    ' The two modes differ only here: Specify leaves the grid with no fixed
                    ' column, while Query makes the first column fixed.
                    Me.GridDefaultValues.Cols.Fixed = 0

                Case Me.RBDefaultValuesQuery.Checked

                    If Not Me.TabPageDefaultValues.Enabled Then
                        Me.TabPageDefaultValues.Enabled = True
                    End If

                    If Not Me.TabValues.SelectedTab Is Me.TabPageDefaultValues Then
                        Me.TabValues.SelectedTab = Me.TabPageDefaultValues
                    End If

                    Me.GridDefaultValues.Cols.Fixed = 1

            End Select

        End Sub

        ''' <summary>
        ''' This handler mirrors the default-values handler for the available-values page and grid,
        ''' so a change to one should be carried over to the other.
        ''' </summary>
        Private Sub OnRBAvailableValues_CheckedChanged(ByVal MySender As System.Object, ByVal e As System.EventArgs)

            If Me.mvarFirstPass Then
                Exit Sub
            End If

            Select Case True

                Case Me.RBAvailableValuesNone.Checked

                    Me.TabPageAvailableValues.Enabled = False

                Case Me.RBAvailableValuesSpecify.Checked

                    If Not Me.TabPageAvailableValues.Enabled Then
                        Me.TabPageAvailableValues.Enabled = True
                    End If

                    If Not Me.TabValues.SelectedTab Is Me.TabPageAvailableValues Then
                        Me.TabValues.SelectedTab = Me.TabPageAvailableValues
                    End If

                    Me.GridAvailableValues.Cols.Fixed = 0

                Case Me.RBAvailableValuesQuery.Checked

                    If Not Me.TabPageAvailableValues.Enabled Then
                        Me.TabPageAvailableValues.Enabled = True
                    End If

                    If Not Me.TabValues.SelectedTab Is Me.TabPageAvailableValues Then
                        Me.TabValues.SelectedTab = Me.TabPageAvailableValues
                    End If

                    Me.GridAvailableValues.Cols.Fixed = 1

            End Select

        End Sub

        Private Sub OnButtonSelectDefaultValue(ByVal sender As System.Object, ByVal e As System.EventArgs)

            ' appRes stays False unless the popup reports Accepted after it closes.
            Dim appRes As Boolean
            Dim dlgDefaultValues As DialogParameterDefaultValue
            Dim location As Point

            '--- 
            appRes = False

            '--- 
            dlgDefaultValues = New DialogParameterDefaultValue(Me, Me.GetParameter())

            Try

                '-- 2018.01.20
                If dlgDefaultValues.Width < Me.txtDefaultValue.Width Then

                    ' The popup is widened to at least the width of the default-value box. A popup
                    ' that is already wider keeps its own width.
                    dlgDefaultValues.Width = Me.txtDefaultValue.Width

                End If

                '--- 
                location = Me.PointToScreen(New Point(Me.PanelDefaultValue.Left + Me.txtDefaultValue.Left, Me.PanelDefaultValue.Top + Me.txtDefaultValue.Bottom))

                '-- 2018.01.16
                dlgDefaultValues.StartPosition = FormStartPosition.Manual
                ' A Manual start position lets this Location take effect. The point is the panel's
                ' offset plus the box's left and bottom, turned into screen coordinates. For
                ' example, a panel at (10, 40) with the box at left 5 and bottom 25 gives the
                ' client point (15, 65), just under the box.
                dlgDefaultValues.Location = location

                '--- 
                dlgDefaultValues.ShowDialog(Me)
                ' Accepted is read here, before Finally disposes the popup.
                appRes = dlgDefaultValues.Accepted

            Finally
                ' Dispose runs whether ShowDialog returns normally or throws.
                If Not dlgDefaultValues Is Nothing Then
                    dlgDefaultValues.Dispose()
                End If
            End Try

            If appRes Then
            End If

        End Sub

        ''' <summary>
        ''' OK is enabled when the name, caption and default value are non-blank after trimming, the
        ''' maximum length is numeric, and each chosen values mode has content. Specify needs the
        ''' grid to report rows, and Query needs a valid selection.
        ''' </summary>
        Private Sub UpdateButtonStatus()

            Dim hasValue As Boolean

            '--- 2016.01.28
            If Me.mvarFirstPass Then
                ' During the first pass, the OK button keeps whatever enabled state it already
                ' had.
                Exit Sub
            End If

            hasValue = False

            Try

                ' Every check is chained with AndAlso, so once one fails, hasValue stays False
                ' through the rest.
                hasValue = Me.txtName.Text.Trim.Length > 0
                hasValue = hasValue AndAlso Me.TextCaption.Text.Trim.Length > 0
                hasValue = hasValue AndAlso Me.txtDefaultValue.Text.Trim.Length > 0
                hasValue = hasValue AndAlso IsNumeric(Me.TextMaxLength.Text)

                If Me.RBAvailableValuesSpecify.Checked Then
                    hasValue = hasValue AndAlso Me.GridAvailableValues.Rows.Count > 0
                End If

                If Me.RBAvailableValuesQuery.Checked Then
                    hasValue = hasValue AndAlso Me.GridAvailableValues.Selection.IsValid
                End If

                If Me.RBDefaultValuesSpecify.Checked Then
                    hasValue = hasValue AndAlso Me.GridDefaultValues.Rows.Count > 0
                End If

                If Me.RBDefaultValuesQuery.Checked Then
                    hasValue = hasValue AndAlso Me.GridDefaultValues.Selection.IsValid
                End If

            Catch ex As Exception

            End Try

            ' If a check throws, the Catch swallows the error and the value hasValue had reached
            ' before it decides the button's state.
            Me.ButtonOK.Enabled = hasValue

        End Sub

End Class
End Namespace
