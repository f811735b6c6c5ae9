' Handles the Cancel and OK buttons of a dialog that creates a calculated member or edits an
' existing one. Both buttons set mvarDialogOk before closing the form. OK first checks the
' formula, the name and uniqueness through IsValidName. It then picks the parent from
' mvarParentMember or from the Tag of TextBoxParentMember, and builds mvarCalculatedMember if the
' member is new. Finally it copies the formula, name, unique name, format string, solve order and
' visibility into that member.
#Region "Imports"
Option Explicit On
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports C1.Win.C1SuperTooltip
#End Region

Namespace Win.OLAP.Source
Partial Public Class DialogPivotCalculatedMember
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema, ISuperToolTip

#Region "Member Variable"
#End Region

#Region "Event Handler"
    ''' <summary>
    ''' Clears mvarDialogOk, so the dialog's result reads as cancelled.
    ''' </summary>
    Private Sub OnButtonCancelClick(ByVal sender As Object, ByVal e As System.EventArgs)
        mvarDialogOk = False
        Me.Close()
    End Sub
#End Region


    ''' <summary>
    ''' Each check shows a warning and returns, which leaves the form open and mvarDialogOk
    ''' unchanged.
    ''' </summary>
    Private Sub OnButtonOkClick(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim blnCheck As Boolean
        Dim blnState As Boolean

        blnCheck = String.IsNullOrEmpty(Me.MdxEditor.MdxCommand)
        If blnCheck Then
            MessageBox.Show("Formula cannot be empty", "PowerPanels", MessageBoxButtons.OK, _
                MessageBoxIcon.Warning)
            Return
        End If

        blnCheck = String.IsNullOrEmpty(Me.TextBoxMemberName.Text)
        If blnCheck Then
            MessageBox.Show("Enter a valid name for the calculated member.", "PowerPanels", MessageBoxButtons.OK, _
                MessageBoxIcon.Warning)
            Return
        End If

        blnCheck = Not Me.IsValidName()
        If blnCheck Then
            MessageBox.Show("Calculated member by this name already exists.", "PowerPanels", MessageBoxButtons.OK, _
                MessageBoxIcon.Warning)
            Return
        End If

        ' The Tag of TextBoxParentMember is used only when no parent was already set.
        blnCheck = (mvarParentMember Is Nothing)
        If blnCheck Then
            blnState = (Not Me.TextBoxParentMember.Tag Is Nothing)
            If blnState Then
                mvarParentMember = Me.TextBoxParentMember.Tag
            End If
        End If

        ' New member: the parent's type must be exactly Member or Level, since GetType Is does not
        ' match subclasses. Any other parent leaves mvarCalculatedMember as Nothing here.
        blnState = (mvarCalculatedMember Is Nothing)
        If blnState Then
            blnCheck = (Not mvarParentMember Is Nothing)
            If blnCheck Then
                Select Case True
                    Case mvarParentMember.GetType Is GetType(Member)
                        mvarCalculatedMember = New CalculatedMember(CType(mvarParentMember, Member))
                    Case mvarParentMember.GetType Is GetType(Level)
                        mvarCalculatedMember = New CalculatedMember(CType(mvarParentMember, Level))
                End Select
            End If
        Else
            ' Existing member: ParentMember is reassigned only when the chosen parent's UniqueName
            ' differs from the stored ParentUniqueName.
            blnCheck = (Not mvarParentMember Is Nothing)
            If blnCheck Then
                Select Case True
                    Case mvarParentMember.GetType Is GetType(Member) AndAlso _
                        Not String.Equals(CType(mvarParentMember, Member).UniqueName, mvarCalculatedMember.ParentUniqueName)
                        mvarCalculatedMember.ParentMember = mvarParentMember
                    Case mvarParentMember.GetType Is GetType(Level) AndAlso _
                        Not String.Equals(CType(mvarParentMember, Level).UniqueName, mvarCalculatedMember.ParentUniqueName)
                        mvarCalculatedMember.ParentMember = mvarParentMember
                End Select
            End If
        End If

        ' Fallback for the measure hierarchy: a Level held in the Tag still yields a member when
        ' no parent was resolved above.
        blnCheck = (mvarCalculatedMember Is Nothing)
        If blnCheck Then
            blnState = mvarHierarchy.IsMeasureHierarchy
            If blnState Then
                blnCheck = (Not Me.TextBoxParentMember.Tag Is Nothing) AndAlso _
                    (Me.TextBoxParentMember.Tag.GetType Is GetType(Level))
                If blnCheck Then
                    mvarCalculatedMember = New CalculatedMember(CType(Me.TextBoxParentMember.Tag, Level))
                End If
            End If
        End If

        ' If no member could be built, the method returns without a message and the dialog stays
        ' open.
        blnCheck = (mvarCalculatedMember Is Nothing)
        If blnCheck Then Return

        mvarCalculatedMember.Expression = Me.MdxEditor.MdxCommand
        mvarCalculatedMember.Name = Me.TextBoxMemberName.Text
        ' For example, hierarchy "[Measures]" and name "Margin" give "[Measures].[Margin]".
        mvarCalculatedMember.UniqueName = mvarHierarchy.UniqueName & ".[" & mvarCalculatedMember.Name & "]"

        Try
            blnCheck = Not String.IsNullOrEmpty(Me.cboFormatString.Text)
            If blnCheck Then
                mvarCalculatedMember.FormatString = Me.cboFormatString.Text
            Else
                mvarCalculatedMember.FormatString = String.Empty
            End If

            ' A solve order of 0 is stored as an empty string. Otherwise the value is converted
            ' with CInt, so 3 becomes "3".
            blnCheck = (Me.NUDSolveOrder.Value > 0)
            If blnCheck Then
                mvarCalculatedMember.SolveOrder = CInt(Me.NUDSolveOrder.Value).ToString()
            Else
                mvarCalculatedMember.SolveOrder = String.Empty
            End If

            mvarCalculatedMember.Visible = Me.ChkVisible.Checked
        Catch ex As Exception
        End Try

        ' Reached only after a member has been built and filled in.
        mvarDialogOk = True
        Me.Close()
    End Sub

End Class
End Namespace
