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
    Private Sub OnButtonCancelClick(ByVal sender As Object, ByVal e As System.EventArgs)
        mvarDialogOk = False
        Me.Close()
    End Sub
#End Region


    Private Sub OnButtonOkClick(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim blnCheck As Boolean
        Dim blnState As Boolean

        ' Only null or empty text is rejected, so a formula of only spaces passes this check.
        blnCheck = String.IsNullOrEmpty(Me.editFormula.Document.Text)
        If blnCheck Then
            MessageBox.Show("Formula cannot be empty", "PowerPanels", MessageBoxButtons.OK, _
                MessageBoxIcon.Warning)
            Return
        End If

        blnCheck = String.IsNullOrEmpty(Me.textEditName.Text)
        If blnCheck Then
            MessageBox.Show("Enter a valid name for the calculated member.", "PowerPanels", MessageBoxButtons.OK, _
                MessageBoxIcon.Warning)
            Return
        End If

        blnCheck = Not Me.IsUniqueName()
        If blnCheck Then
            MessageBox.Show("Calculated member by this name already exists.", "PowerPanels", MessageBoxButtons.OK, _
                MessageBoxIcon.Warning)
            Return
        End If

        ' A parent given to the dialog takes precedence. The combo selection is used only when
        ' none was given.
        blnCheck = (mvarParentMember Is Nothing)
        If blnCheck Then
            blnState = (Not Me.comboParent.SelectedItem Is Nothing)
            If blnState Then
                mvarParentMember = Me.comboParent.SelectedItem
            End If
        End If

        ' A member that already exists keeps its parent unless the chosen Member or Level has a
        ' different unique name. Only exact Member or Level types match; any other type leaves the
        ' member unchanged.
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

        ' The measures hierarchy gets one more try: a Level chosen in the combo becomes the parent
        ' when nothing above produced a member.
        blnCheck = (mvarCalculatedMember Is Nothing)
        If blnCheck Then
            blnState = mvarHierarchy.IsMeasures
            If blnState Then
                blnCheck = (Not Me.comboParent.SelectedItem Is Nothing) AndAlso _
                    (Me.comboParent.SelectedItem.GetType Is GetType(Level))
                If blnCheck Then
                    mvarCalculatedMember = New CalculatedMember(CType(Me.comboParent.SelectedItem, Level))
                End If
            End If
        End If

        blnCheck = (mvarCalculatedMember Is Nothing)
        ' If no parent could be resolved, the dialog stays open with no message and mvarDialogOk
        ' stays unchanged.
        If blnCheck Then Return

        mvarCalculatedMember.Expression = Me.editFormula.Document.Text
        mvarCalculatedMember.Name = Me.textEditName.Text
        ' The unique name is the hierarchy's unique name plus the bracketed member name, e.g.
        ' "[Measures]" and "Profit" give "[Measures].[Profit]".
        mvarCalculatedMember.UniqueName = mvarHierarchy.UniqueName & ".[" & mvarCalculatedMember.Name & "]"

        ' An exception while setting format, solve order or visibility does not stop the dialog
        ' from closing with OK.
        Try
            blnCheck = Not String.IsNullOrEmpty(Me.textEditFormatString.Text)
            If blnCheck Then
                mvarCalculatedMember.FormatString = Me.textEditFormatString.Text
            Else
                mvarCalculatedMember.FormatString = String.Empty
            End If

            ' A solve order of zero is stored as an empty string, not "0". CInt rounds the decimal
            ' value, e.g. 3 becomes "3".
            blnCheck = (Me.numericSolveOrder.Value > 0)
            If blnCheck Then
                mvarCalculatedMember.SolveOrder = CInt(Me.numericSolveOrder.Value).ToString()
            Else
                mvarCalculatedMember.SolveOrder = String.Empty
            End If

            mvarCalculatedMember.Visible = Me.checkEditVisible.Checked
        Catch ex As Exception
        End Try

        mvarDialogOk = True
        Me.Close()
    End Sub

    Private Sub MenuFileGenerate_Click(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim strText As String
        Dim bin As ParserObjects = Nothing
        Dim strDefinition As String
        Dim intCount As Integer
        Dim blnCheck As Boolean

        blnCheck = (mvarHierarchy Is Nothing)
        If blnCheck Then Return

        blnCheck = (mvarHierarchy.Levels Is Nothing)
        If blnCheck Then Return

        blnCheck = (mvarHierarchy.Levels.Count <= 0)
        If blnCheck Then Return

        bin = New ParserObjects()
        strText = String.Empty
        ' The formula is cleared before the filter dialog opens, so cancelling it leaves the
        ' formula empty.
        Me.editFormula.ActiveView.Document.Text = strText

        Using obj As New DialogSelectFilterMembers(mvarHierarchy, Me.SuperTooltip, True)
            With obj
                .LoadImageList(Me.ImageList16)
                .Connection = True
                .ShowDialog(Me)
                blnCheck = .DialogOk
                If blnCheck Then
                    bin = CType(.ParserObjects, ParserObjects)
                    strText = .GetDefinition
                End If
            End With
        End Using

        blnCheck = (Not bin Is Nothing) AndAlso (bin.Count > 0) AndAlso (Not String.IsNullOrEmpty(strText))
        If blnCheck Then
            strText = Trim(strText)
            intCount = bin.Count

            ' A single filter member goes into the formula as is. Two or more are wrapped in
            ' Aggregate({ ... }).
            blnCheck = (intCount = 1)
            If blnCheck Then
                Me.editFormula.ActiveView.Document.Text = strText
            Else
                blnCheck = (intCount > 1)
                If blnCheck Then
                    strDefinition = String.Empty
                    strDefinition &= "Aggregate" & vbCrLf
                    strDefinition &= "(" & vbCrLf
                    strDefinition &= "{" & vbCrLf
                    strDefinition &= strText & vbCrLf
                    strDefinition &= "}" & vbCrLf
                    strDefinition &= ")" & vbCrLf
                    Me.editFormula.ActiveView.Document.Text = strDefinition
                End If
            End If
        End If
    End Sub

    Private Sub MenuFileSave_Click(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim measureGroup As MeasureGroup = Nothing
        Dim measure As Measure
        Dim blnState As Boolean

        blnState = (mvarHierarchy Is Nothing)
        If blnState Then Return

        blnState = (Not Me.PivotCalculatedMember)
        If blnState Then Return

        blnState = mvarHierarchy.IsMeasures
        If blnState Then
            measureGroup = Nothing

            ' The measure group dialog opens on the first level of the measures hierarchy. The
            ' cast requires Levels to be a List(Of Level).
            Using ofrm As New DialogSelectMeasureGroups(CType(mvarHierarchy.Levels, List(Of Level))(0), Me.ImageList16, Me.SuperTooltip)
                With ofrm
                    .ShowDialog(Me)
                    blnState = .DialogOk
                    If blnState Then
                        measureGroup = CType(.MeasureGroup, MeasureGroup)
                    End If
                End With
            End Using

            blnState = (Not measureGroup Is Nothing)
            If blnState Then
                measure = CType(mvarCalculatedMember.CreateMeasure(measureGroup), Measure)
                ' If CreateMeasure returns Nothing, nothing is added to the group.
                blnState = (measure Is Nothing)
                If blnState Then Return
                measureGroup.Add(measure)
            End If
        Else
            ' In any other hierarchy, the member is added to the hierarchy itself, not to a
            ' measure group.
            mvarHierarchy.AddCalculatedMember(mvarCalculatedMember)
        End If
    End Sub

End Class
End Namespace
