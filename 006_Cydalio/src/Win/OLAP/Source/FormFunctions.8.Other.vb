' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser

Namespace Win.OLAP.Source
Partial Public Class FormFunctions

' Moved out of FormFunctions.8.vb: members that nothing reaches (no caller and no handler wiring them), written for another
' designer of the dialog (controls and helpers its InitializeComponent does not create).

    Private Sub OnComboBoxFunctionSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' While mvarFirstPass is set the handler returns at once, so selection changes made in
        ' that state do not reload the function.
        If mvarFirstPass Then Exit Sub

        ' LoadFunction runs only for a real selection; a cleared combo (index -1) is ignored.
        Dim mvarSelected = comboBoxFunction.SelectedIndex >= 0
        If mvarSelected Then
            LoadFunction()
        End If

    End Sub

    Private Sub cmbCondition_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If mvarFirstPass Then Exit Sub

        Dim mvarTrue = cmbCondition.SelectedIndex >= 0
        If Not mvarTrue Then Exit Sub

        ' Conditions at index 6 or above show textExample and lower ones hide it; for example
        ' index 5 hides the box and index 6 shows it.
        Dim mvarExampleFilled = cmbCondition.SelectedIndex >= 6

        If mvarExampleFilled Then
            textExample.Visibility = C1.Win.C1InputPanel.Visibility.Visible
        Else
            textExample.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
        End If

    End Sub

    Private Sub ChkIncludeMembers_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If mvarFirstPass Then Exit Sub

        UpdateExpression()

    End Sub

    ''' <summary>
    ''' The sender decides which of the three text boxes receives the pick.
    ''' </summary>
    Private Sub ButtonAddMembers_Click(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        Dim mvarHierarchy As Hierarchy
        Dim mvarMember As Member

        mvarMember = Nothing
        mvarHierarchy = Nothing

        ' The dialog gets the cube and the current function text; a member result wins, and the
        ' hierarchy is read only when OK returns no member.
        Using dialog As New DialogSelectMember(mvarCube, comboBoxFunction.Text)
            dialog.VisualStyle = Me.VisualStyle
            dialog.Initialize()
            dialog.ShowDialog(Me)
            If dialog.DialogOk Then
                mvarMember = dialog.Member
                If mvarMember Is Nothing Then
                    mvarHierarchy = dialog.Hierarchy
                End If
            End If
        End Using

        ' Text gets the unique name and Tag keeps the Member object; a cancelled dialog leaves
        ' both variables Nothing, so no box changes.
        If mvarMember IsNot Nothing Then
            Select Case True
                Case MySender Is Me.buttonRows
                    textRows.Text = mvarMember.UniqueName
                    textRows.Tag = mvarMember
                Case MySender Is Me.buttonColumns
                    textColumns.Text = mvarMember.UniqueName
                    textColumns.Tag = mvarMember
                Case MySender Is Me.buttonContext
                    textContext.Text = mvarMember.UniqueName
                    textContext.Tag = mvarMember
            End Select
            ' UpdateExpression runs after any member pick, even when the sender matched none of
            ' the three buttons.
            UpdateExpression()
        ElseIf mvarHierarchy IsNot Nothing Then
            Select Case True
                Case MySender Is Me.buttonRows
                    ' A hierarchy pick becomes a relative reference, so "[Product]" turns into
                    ' "[Product].CurrentMember", and Tag holds the Hierarchy in place of a Member.
                    textRows.Text = mvarHierarchy.UniqueName & ".CurrentMember"
                    textRows.Tag = mvarHierarchy
                Case MySender Is Me.buttonColumns
                    textColumns.Text = mvarHierarchy.UniqueName & ".CurrentMember"
                    textColumns.Tag = mvarHierarchy
                Case MySender Is Me.buttonContext
                    textContext.Text = mvarHierarchy.UniqueName & ".CurrentMember"
                    textContext.Tag = mvarHierarchy
            End Select
            UpdateExpression()
        End If

    End Sub

End Class
End Namespace
