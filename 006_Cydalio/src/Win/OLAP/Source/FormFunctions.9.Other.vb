' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser

Namespace Win.OLAP.Source
Partial Public Class FormFunctions

' Moved out of FormFunctions.9.vb: members that nothing reaches (no caller and no handler wiring them), written for another
' designer of the dialog (controls and helpers its InitializeComponent does not create).

    Public ReadOnly Property MembersExpression As String
        Get
            ' Stays empty unless tmvWith is both visible and enabled; a hidden or disabled tmvWith
            ' returns "" at once, before any selection is read.
            Dim mExpression As String = ""

            If Not tmvWith.Visible Then
                Return mExpression
            End If
            If Not tmvWith.Enabled Then
                Return mExpression
            End If

            ' Three selections feed the result in a fixed order: column member, then row member,
            ' then tuple axis. The Tag's exact type is compared, so an object whose type is
            ' neither Member nor CalculatedMember adds nothing.
            If mSelectedMemberC.Tag IsNot Nothing Then
                Select Case True
                    Case mSelectedMemberC.Tag.GetType Is GetType(Member)
                        Dim memberCol As Member = CType(mSelectedMemberC.Tag, Member)
                        ' The "|" goes in only once the text is non-empty, so there is never a
                        ' leading separator: a column member A and a row member B give "A|B".
                        If Not String.IsNullOrEmpty(mExpression) Then mExpression &= "|"
                        mExpression &= memberCol.Expression
                    Case mSelectedMemberC.Tag.GetType Is GetType(CalculatedMember)
                        Dim calcMemberCol As CalculatedMember = CType(mSelectedMemberC.Tag, CalculatedMember)
                        ' As a side effect, this getter writes mvarWithExpression: the calculated
                        ' member's definition (the four-argument Expression with the Columns axis)
                        ' is appended to WithMemberExpression with a "|". The set itself gets only
                        ' the member's plain Expression.
                        Dim withCol As String = WithMemberExpression
                        If Not String.IsNullOrEmpty(withCol) Then withCol &= "|"
                        withCol &= calcMemberCol.Expression(Nothing, "", "", PivotAxisIndex.Columns)
                        mvarWithExpression = withCol
                        If Not String.IsNullOrEmpty(mExpression) Then mExpression &= "|"
                        mExpression &= calcMemberCol.Expression
                End Select
            End If

            ' This is the same handling as for the column member, applied to the row selection.
            If mSelectedMemberR.Tag IsNot Nothing Then
                Select Case True
                    Case mSelectedMemberR.Tag.GetType Is GetType(Member)
                        Dim memberRow As Member = CType(mSelectedMemberR.Tag, Member)
                        If Not String.IsNullOrEmpty(mExpression) Then mExpression &= "|"
                        mExpression &= memberRow.Expression
                    Case mSelectedMemberR.Tag.GetType Is GetType(CalculatedMember)
                        Dim calcMemberRow As CalculatedMember = CType(mSelectedMemberR.Tag, CalculatedMember)
                        Dim withRow As String = WithMemberExpression
                        If Not String.IsNullOrEmpty(withRow) Then withRow &= "|"
                        withRow &= calcMemberRow.Expression(Nothing, "", "", PivotAxisIndex.Columns)
                        mvarWithExpression = withRow
                        If Not String.IsNullOrEmpty(mExpression) Then mExpression &= "|"
                        mExpression &= calcMemberRow.Expression
                End Select
            End If

            ' The tuple axis selection is handled last, so its member ends up at the end of the
            ' "|" list.
            If hSelectedTuplaAxis.Tag IsNot Nothing Then
                Select Case True
                    Case hSelectedTuplaAxis.Tag.GetType Is GetType(Member)
                        Dim axisMember As Member = CType(hSelectedTuplaAxis.Tag, Member)
                        If Not String.IsNullOrEmpty(mExpression) Then mExpression &= "|"
                        mExpression &= axisMember.Expression
                    Case hSelectedTuplaAxis.Tag.GetType Is GetType(CalculatedMember)
                        Dim calcAxisMember As CalculatedMember = CType(hSelectedTuplaAxis.Tag, CalculatedMember)
                        Dim withAxis As String = WithMemberExpression
                        If Not String.IsNullOrEmpty(withAxis) Then withAxis &= "|"
                        withAxis &= calcAxisMember.Expression(Nothing, "", "", PivotAxisIndex.Columns)
                        mvarWithExpression = withAxis
                        If Not String.IsNullOrEmpty(mExpression) Then mExpression &= "|"
                        mExpression &= calcAxisMember.Expression
                End Select
            End If

            Return mExpression
        End Get
    End Property

    ''' <summary>
    ''' The parser function is created on first use. Its name is cleared and Accept is disabled
    ''' before the check, so text that StrCheck turns empty leaves no name and a disabled button.
    ''' </summary>
    Private Sub txtName_TextChanged(ByVal MySender As Object, ByVal e As EventArgs)
        If mvarParserFunction Is Nothing Then mvarParserFunction = New ParserFunction()
        mvarParserFunction.Name = ""
        RibbonButtonAccept.Enabled = False
        If Functions.StrCheck(txtName.Text).Length > 0 Then
            mvarParserFunction.Name = Functions.StrCheck(txtName.Text)
            RibbonButtonAccept.Enabled = True
        End If
    End Sub

End Class
End Namespace
