' Defines a dialog that collects a name and an optional description for saving a pivot style. OK
' and Cancel hide the form rather than close it, so the caller can still read ItemName,
' ItemDescription, DialogOk and AllowOverwrite afterwards. The OK button is enabled only while the
' trimmed name is non-empty. On OK, the name is checked against the caller's SolutionClient pivot
' styles, and the user must confirm before an existing item is overwritten. Return, Escape and F1
' are routed to the matching button handlers.
Imports Cydalio.Win.Controls
Imports Cydalio.Common.Constants

Public Class DialogSavePivotStyle
        Dim mvarFirstPass As Boolean = True
        Private mvarDialogOk As Boolean
        Private mvarAllowOverwrite As Boolean
        Private mvarCaller As IPowerPanel

#Region " Constructor Method "
        ''' <summary>
        ''' Resource labels are set inside the Try, but the skin line reads MyCaller.ColorSchema
        ''' outside it, so MyCaller must not be Nothing. The final UpdateButtonStatus call disables
        ''' OK for the initially empty name.
        ''' </summary>
        Public Sub New(ByRef MyCaller As IPowerPanel)
            InitializeComponent()
            mvarCaller = MyCaller
            Try
                Me.GHName.Text = My.Resources.PowerPanels.ELEMENT_NAME
                Me.GHDescription.Text = String.Concat(My.Resources.PowerPanels.ELEMENT_DESCENDING, " (optional)")
                Me.ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
                Me.ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
                Me.ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL
                Me.Text = My.Resources.PowerPanels.ELEMENT_SAVE
            Catch MyException As Exception
            End Try
            Me.VisualStyle = PPCommonRoutines.FormSkin(Me.mvarCaller.ColorSchema)
            ' With KeyPreview on, the form's KeyDown handler sees keys before the focused text box
            ' does, so Return and Escape work from either field.
            Me.KeyPreview = True
            mvarFirstPass = False
            Call UpdateButtonStatus()
        End Sub
#End Region
#Region "Property procedures"
        Public ReadOnly Property Caller() As IPowerPanel
            Get
                Caller = mvarCaller
            End Get
        End Property
        ''' <summary>
        ''' Returns the trimmed text, the same value used for the existence check and the OK enable
        ''' test, so "  abc " is returned as "abc".
        ''' </summary>
        ReadOnly Property ItemName() As String
            Get
                ItemName = CStr(Me.txtName.Text).Trim
            End Get
        End Property
        ReadOnly Property ItemDescription() As String
            Get
                ItemDescription = CStr(Me.txtDescription.Text).Trim
            End Get
        End Property
        ''' <summary>
        ''' Becomes True only when the OK path runs to completion; Cancel or Escape sets it to
        ''' False.
        ''' </summary>
        Public ReadOnly Property DialogOk() As Boolean
            Get
                DialogOk = mvarDialogOk
            End Get
        End Property
        Public ReadOnly Property AllowOverwrite() As Boolean
            Get
                AllowOverwrite = mvarAllowOverwrite
            End Get
        End Property
#End Region
#Region " Controls Handlers "
        Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs) _
            Handles ButtonCancel.Click
            mvarDialogOk = False
            Me.Hide()
        End Sub
        Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As System.EventArgs) _
            Handles ButtonHelp.Click
        End Sub
        Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs) _
            Handles ButtonOK.Click
            Dim strMessage As String
            Dim blnError As Boolean
            ' Cleared on every attempt so that a Yes answer from an earlier attempt does not carry
            ' over.
            mvarAllowOverwrite = False
            ' Without a SolutionClient, OK leaves the dialog open and DialogOk unchanged.
            If Me.Caller.SolutionClient Is Nothing Then
                Exit Sub
            End If
            If Me.Caller.SolutionClient.SolutionPivotStyles.CheckingExistingItem(CStr(Me.txtName.Text).Trim) Then
                strMessage = ""
                strMessage = String.Concat(strMessage, "Item by this name already exists." & vbCrLf)
                strMessage = String.Concat(strMessage, "Do you want to overwrite?" & vbCrLf)
                ' Answering No returns early, so the dialog stays open for the name to be edited;
                ' answering Yes marks the save as an allowed overwrite.
                blnError = MessageBox.Show( _
                    strMessage, _
                    "PowerPanels", _
                    MessageBoxButtons.YesNo, _
                    MessageBoxIcon.Question) = Windows.Forms.DialogResult.No
                If blnError Then
                    Exit Sub
                Else
                    mvarAllowOverwrite = True
                End If
            End If
            mvarDialogOk = True
            Me.Hide()
        End Sub
#End Region
#Region " Other functions and routines "
        Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles txtName.TextChanged
            Call UpdateButtonStatus()
        End Sub
        Private Sub UpdateButtonStatus()
            Dim blnEnabled As Boolean
            ' A name of "   " trims to length 0, so OK stays disabled.
            blnEnabled = (CStr(Me.txtName.Text).Trim.Length > 0)
            Me.ButtonOK.Enabled = blnEnabled
        End Sub
        Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
            Handles Me.KeyDown
            Dim objKeys As System.Windows.Forms.Keys
            Dim blnOK, blnHandled As Boolean
            objKeys = e.KeyCode
            blnOK = (objKeys = Windows.Forms.Keys.Return)
            If blnOK Then
                ' Return does nothing while OK is disabled. blnHandled is never written to
                ' e.Handled, so the key still reaches the focused control.
                blnHandled = Not Me.ButtonOK.Enabled
                If Not blnHandled Then
                    Call OnButtonOkClick(Nothing, EventArgs.Empty)
                End If
            Else
                blnHandled = (objKeys = Windows.Forms.Keys.Escape)
                If blnHandled Then
                    Call OnButtonCancelClick(Nothing, EventArgs.Empty)
                Else
                    blnHandled = (objKeys = Windows.Forms.Keys.F1)
                    If blnHandled Then
                        Call OnButtonHelpClick(Nothing, EventArgs.Empty)
                    End If
                End If
            End If
        End Sub
#End Region
End Class
