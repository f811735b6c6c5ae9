' Collects the expression, name, group and dependent hierarchies for an OLAP named set, and writes
' them into a NamedSet when the user confirms. The OK handler checks the inputs in a fixed order
' and calls IsValidName to reject a name already in the cube's named sets. It then fills the
' existing mvarNamedSet, or creates one in mvarNamedSetGroup. mvarDialogOk records which button
' closed the form, so the caller reads it after closing to decide whether to use mvarNamedSet.
' ColorSchema maps between ribbon visual styles and the shared colour enum, and SetPanelStatus
' drives the status bar.
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1Ribbon

Namespace Win.OLAP.Source

    Partial Public Class FormNamedSet
        Inherits C1RibbonForm
        Implements IColorSchema
        Implements ISuperToolTip


        Private Sub UpdateButtonStatus()

        End Sub

        ''' <summary>
        ''' Returns False when there is no caller or no hierarchies, or when a set from
        ''' mvarCube.NamedSets(True) has a trimmed name equal to the typed text. The comparison is
        ''' case-sensitive and the typed text is not trimmed: against an existing " Sales ", typing
        ''' "Sales" fails and "sales" passes. With no named sets at all, the name is accepted.
        ''' </summary>
        Private Function IsValidName() As Boolean

            Dim MyNamedSetString As String
            Dim MySets As NamedSets

            If mvarCaller Is Nothing Then
                Return False
            End If

            MyNamedSetString = TextBoxMemberName.Text

            If Hierarchies Is Nothing Then
                Return False
            End If

            MySets = mvarCube.NamedSets(True)

            If Not MySets Is Nothing AndAlso MySets.Count > 0 Then
                For Each MyNamedSet As NamedSet In MySets
                    If MyNamedSet.Name.Trim.Equals(MyNamedSetString) Then
                        Return False
                    End If
                Next
            End If

            Return True

        End Function

        ''' <summary>
        ''' Neither text handler has a Handles clause, so each runs only if attached with
        ''' AddHandler. Both route to UpdateButtonStatus.
        ''' </summary>
        Private Sub OnTextBoxParentMember(ByVal MySender As Object, ByVal e As System.EventArgs)

            UpdateButtonStatus()

        End Sub

        Private Sub OnTextBoxMemberName(ByVal MySender As Object, ByVal e As System.EventArgs)

            UpdateButtonStatus()

        End Sub

        ''' <summary>
        ''' The getter and setter pair the same six styles with the same six enum values. The setter
        ''' also gives the input panel a matching back colour.
        ''' </summary>
        Public Property ColorSchema() As Constants.ColorSchemaEnum Implements IColorSchema.ColorSchema
            Get
                Dim MyColorSchema As ColorSchemaEnum

                Select Case MyBase.VisualStyle
                    Case VisualStyle.Office2010Blue
                        MyColorSchema = ColorSchemaEnum.Blue
                    Case VisualStyle.Office2010Black
                        MyColorSchema = ColorSchemaEnum.Grey
                    Case VisualStyle.Office2010Silver
                        MyColorSchema = ColorSchemaEnum.Silver
                    Case VisualStyle.Office2007Black
                        MyColorSchema = ColorSchemaEnum.Grey2007
                    Case VisualStyle.Office2007Blue
                        MyColorSchema = ColorSchemaEnum.Blue2007
                    Case VisualStyle.Office2007Silver
                        MyColorSchema = ColorSchemaEnum.Silver2007
                    ' Any other visual style reports Grey2007, so reading and writing back such a
                    ' style switches the form to Office2007Black.
                    Case Else
                        MyColorSchema = ColorSchemaEnum.Grey2007
                End Select

                Return MyColorSchema
            End Get
            Set(ByVal MyValue As ColorSchemaEnum)

                ' A value with no Case leaves both the visual style and the panel colour
                ' unchanged.
                Select Case MyValue
                    Case ColorSchemaEnum.Blue
                        MyBase.VisualStyle = VisualStyle.Office2010Blue
                        C1InputPanel1.BackColor = Color.LightSteelBlue
                    Case ColorSchemaEnum.Grey
                        MyBase.VisualStyle = VisualStyle.Office2010Black
                        C1InputPanel1.BackColor = Color.DarkGray
                    Case ColorSchemaEnum.Silver
                        MyBase.VisualStyle = VisualStyle.Office2010Silver
                        C1InputPanel1.BackColor = Color.WhiteSmoke
                    Case ColorSchemaEnum.Blue2007
                        MyBase.VisualStyle = VisualStyle.Office2007Blue
                        C1InputPanel1.BackColor = Color.AliceBlue
                    Case ColorSchemaEnum.Grey2007
                        MyBase.VisualStyle = VisualStyle.Office2007Black
                        C1InputPanel1.BackColor = Color.DimGray
                    Case ColorSchemaEnum.Silver2007
                        MyBase.VisualStyle = VisualStyle.Office2007Silver
                        C1InputPanel1.BackColor = Color.Gainsboro
                End Select

            End Set
        End Property

        ''' <summary>
        ''' Clearing the flag tells the caller to ignore mvarNamedSet, which this handler leaves
        ''' untouched.
        ''' </summary>
        Private Sub OnButtonCancelClick(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click

            mvarDialogOk = False
            Me.Close()

        End Sub

        Private Sub OnButtonHelpClick(ByVal sender As Object, ByVal e As EventArgs)

        End Sub

        Private Sub OnButtonOkClick(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonOK.Click

            Dim MyString As String
            Dim myHierarchies As Hierarchies

            ' The checks run in order, and the first one that fails shows its message and leaves
            ' the form open. So an empty formula is reported before a missing name or group.
            If String.IsNullOrEmpty(SetExpression.Trim) Then
                MessageBox.Show("Formula cannot be empty", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            If String.IsNullOrEmpty(TextBoxMemberName.Text.Trim) Then
                MessageBox.Show("Enter a valid name for the named set.", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            If String.IsNullOrEmpty(TextGroup.Text.Trim) Then
                MessageBox.Show("Select the group to which this named set will be added.", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            If Not IsValidName() Then
                MessageBox.Show("Named Set by this name already exists.", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            MyString = String.Empty

            ' Joins the dependent hierarchies' unique names with commas, e.g. [A].[A] and [B].[B] give
            ' "[A].[A],[B].[B]", as NamedSet.Heirarchies reads them back. An empty or missing list gives an empty string.
            If Not TextBoxParentMember.Tag Is Nothing Then
                myHierarchies = TryCast(TextBoxParentMember.Tag, Hierarchies)
                If Not myHierarchies Is Nothing AndAlso myHierarchies.Count > 0 Then
                    For Each h As Hierarchy In myHierarchies
                        If Not String.IsNullOrEmpty(MyString) Then
                            MyString &= ","
                        End If
                        MyString &= h.UniqueName
                    Next
                End If
            End If

            ' This check runs after the join, so the text must be non-blank even when the Tag
            ' holds hierarchies. Non-blank text with no Hierarchies Tag still passes and gives an
            ' empty SetDimensions.
            If String.IsNullOrEmpty(TextBoxParentMember.Text.Trim) Then
                MessageBox.Show("Select the hierarchy(s) on which this named set depends.", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            If mvarNamedSetGroup Is Nothing Then
                MessageBox.Show("Select the group to which this named set will be added.", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' When editing, the existing set is overwritten in place. Otherwise a new set is bound
            ' to the chosen group.
            If mvarNamedSet Is Nothing Then
                mvarNamedSet = New NamedSet(mvarNamedSetGroup)
            End If

            mvarNamedSet.SetExpression = SetExpression.Trim
            mvarNamedSet.SetDimensions = MyString
            ' Name and Caption take the text untrimmed, and UniqueName wraps that same Name in
            ' brackets: "Top 10" gives "[Top 10]".
            mvarNamedSet.Name = TextBoxMemberName.Text
            mvarNamedSet.Caption = TextBoxMemberName.Text
            mvarNamedSet.UniqueName = "[" & mvarNamedSet.Name & "]"
            mvarNamedSet.SetScope = NamedSetScopeType.Session

            ' The flag is set before Close, so it is already True when the caller reads it after
            ' the form closes.
            mvarDialogOk = True
            Me.Close()

        End Sub

        ''' <summary>
        ''' Passing False for the second argument zeroes the bar. Otherwise the bar shows 50 for
        ''' non-empty text and 0 for empty text: SetPanelStatus("Loading") gives 50, and
        ''' SetPanelStatus() gives 0.
        ''' </summary>
        Friend Sub SetPanelStatus(Optional ByVal MyText As String = "", Optional ByVal MySetProgressBar As Boolean = True)

            Dim MaySetProgressBar As Boolean
            Dim MaySetPanelText As Boolean

            SBPanelStatus.Text = MyText
            MaySetProgressBar = MySetProgressBar

            If Not MaySetProgressBar Then
                SBProgressBar.Value = 0
            Else
                MaySetPanelText = SBPanelStatus.Text = ""
                If MaySetPanelText Then
                    SBProgressBar.Value = 0
                Else
                    SBProgressBar.Value = 50
                End If
            End If

            ' Repaints the status bar at once, so the new text and bar value show even while a
            ' long step keeps the message loop busy.
            CVSTatusBar.Refresh()

        End Sub
    End Class

End Namespace
