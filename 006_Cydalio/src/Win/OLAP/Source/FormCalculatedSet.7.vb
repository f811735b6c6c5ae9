' A dialog that collects an MDX formula and a name, checks them, and fills in a calculated set on
' the form's hierarchy. It then hides itself rather than closing, so the caller can read
' mvarDialogOk and mvarCalculatedSet afterwards. The ColorSchema property translates between the
' ribbon form's visual style and the shared color schema enum. Enter, Escape and F1 keys are
' forwarded to the OK, cancel and help handlers, and SetPanelStatus drives the status bar text and
' progress bar.
Option Strict Off
Option Explicit On

Imports Cydalio.Common.Constants
Imports Cydalio.Common.Objects
Imports Cydalio.Common.Functions.Utilities
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP.Source
Partial Public Class FormCalculatedSet
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ISuperToolTip


    ' A - Variables --------------------------------------------------------------

    Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get
            ' Styles not listed here fall back to Blue, so after the setter picks Office2010Silver
            ' or Office2010Black the getter reports Blue.
            Select Case Me.VisualStyle
                Case C1.Win.C1Ribbon.VisualStyle.Custom : Return Common.Constants.ColorSchemaEnum.Custom
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue : Return Common.Constants.ColorSchemaEnum.Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver : Return Common.Constants.ColorSchemaEnum.Silver
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black : Return Common.Constants.ColorSchemaEnum.Black
                Case C1.Win.C1Ribbon.VisualStyle.Windows7 : Return Common.Constants.ColorSchemaEnum.Windows7
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue : Return Common.Constants.ColorSchemaEnum.Office2010Blue
                Case Else : Return Common.Constants.ColorSchemaEnum.Blue
            End Select
        End Get
        Set(ByVal MyValue As Common.Constants.ColorSchemaEnum)
            ' Only the VisualStyle* enum values change the style; any other value, including those
            ' the getter returns such as Custom or Blue, leaves VisualStyle as it was.
            Select Case MyValue
                Case ColorSchemaEnum.VisualStyleBlue2005
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                Case ColorSchemaEnum.VisualStyleSilver2005
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                Case ColorSchemaEnum.VisualStyleBlack2005
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
                Case ColorSchemaEnum.VisualStyleBlue2010
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                Case ColorSchemaEnum.VisualStyleSilver2010
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                Case ColorSchemaEnum.VisualStyleBlack2010
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black
            End Select
        End Set
    End Property


    ''' <summary>
    ''' The checks run in a fixed order: formula, then name, then uniqueness. The first failure
    ''' shows a message and returns False before mvarCalculatedSet is touched.
    ''' </summary>
    Private Function PrepareCalculatedSet() As Boolean

        '	Make sure the formula member is valid:
        '	--------------------------------------

        If String.IsNullOrEmpty(Trim(Me.MdxEditor.MdxCommand)) Then

            MessageBox.Show("Formula cannot be empty", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Return False

        End If

        If String.IsNullOrEmpty(Trim(Me.TextBoxMemberName.Text)) Then

            MessageBox.Show("Enter a valid name for the calculated member.", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Return False

        End If

        If Not Me.IsValidName() Then

            MessageBox.Show("Calculated Set by this name already exists.", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Return False

        End If

        ' An existing set is reused, so editing overwrites its fields; a new set is bound to the
        ' form's Hierarchy.
        If (mvarCalculatedSet Is Nothing) Then

            mvarCalculatedSet = New Cydalio.Connectors.Olap.CalculatedSet(Me.Hierarchy)

        End If

        mvarCalculatedSet.Expression = Trim(Me.MdxEditor.MdxCommand)

        ' The formula is trimmed but the name is stored as typed, so a name of " Sales " gives the
        ' UniqueName "[ Sales ]".
        mvarCalculatedSet.Name = Me.TextBoxMemberName.Text

        mvarCalculatedSet.Caption = Me.TextBoxMemberName.Text

        mvarCalculatedSet.UniqueName = "[" & mvarCalculatedSet.Name & "]"

        Return True

    End Function

    ''' <summary>
    ''' Hide keeps the form and its fields alive for the caller, which reads mvarDialogOk as False
    ''' here.
    ''' </summary>
    Private Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click

        mvarDialogOk = False

        Me.Hide()

    End Sub


    Private Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' These steps are the same as in PrepareCalculatedSet but written inline. On any failed check
    ''' the dialog stays open and mvarDialogOk keeps its previous value.
    ''' </summary>
    Private Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        If String.IsNullOrEmpty(Trim(Me.MdxEditor.MdxCommand)) Then

            MessageBox.Show("Formula cannot be empty", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Exit Sub

        End If

        If String.IsNullOrEmpty(Trim(Me.TextBoxMemberName.Text)) Then

            MessageBox.Show("Enter a valid name for the calculated member.", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Exit Sub

        End If

        If (Not Me.IsValidName()) Then

            MessageBox.Show("Calculated Set by this name already exists.", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Exit Sub

        End If

        If (mvarCalculatedSet Is Nothing) Then

            mvarCalculatedSet = New Cydalio.Connectors.Olap.CalculatedSet(Me.Hierarchy)

        End If

        mvarCalculatedSet.Expression = Trim(Me.MdxEditor.MdxCommand)

        mvarCalculatedSet.Name = Me.TextBoxMemberName.Text

        mvarCalculatedSet.Caption = Me.TextBoxMemberName.Text

        mvarCalculatedSet.UniqueName = "[" & mvarCalculatedSet.Name & "]"


        ' The flag is set only after every check has passed and the set has been filled.
        mvarDialogOk = True

        Me.Hide()

    End Sub

    ''' <summary>
    ''' Each key is routed to its button handler with a Nothing sender and empty arguments.
    ''' </summary>
    Private Sub DialogPopupCreateFile_KeyDown(ByVal MySender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        Dim mvarKey As Keys
        Dim mvarEnter As Boolean
        Dim mvarEscape As Boolean

        mvarKey = e.KeyCode

        mvarEnter = (mvarKey = Keys.Enter)

        If mvarEnter Then

            ' Enter must not bypass a disabled OK button.
            If Not Me.ButtonOk.Enabled Then

                Exit Sub

            End If

            Me.OnButtonOkClick(Nothing, EventArgs.Empty)

        Else

            mvarEscape = (mvarKey = Keys.Escape)

            If mvarEscape Then

                Me.OnButtonCancelClick(Nothing, EventArgs.Empty)

            Else

                ' The same local is reused to test for F1, which goes to the help handler.
                mvarEscape = (mvarKey = Keys.F1)

                If mvarEscape Then

                    Me.OnButtonHelpClick(Nothing, EventArgs.Empty)

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Example: SetPanelStatus("Loading") shows the text with the bar at 50, while SetPanelStatus()
    ''' or MySetProgressBar = False sets the bar to 0.
    ''' </summary>
    Friend Sub SetPanelStatus(Optional ByVal MyText As String = "", Optional ByVal MySetProgressBar As Boolean = True)

        Me.SBPanelStatus.Text = MyText

        If MySetProgressBar Then

            If Me.SBPanelStatus.Text = "" Then

                Me.SBProgressBar.Value = 0

            Else

                Me.SBProgressBar.Value = 50

            End If

        Else

            Me.SBProgressBar.Value = 0

        End If

        ' The explicit refresh repaints the status bar at once, instead of waiting for the next
        ' paint pass.
        Me.CVSTatusBar.Refresh()

    End Sub

End Class
End Namespace
