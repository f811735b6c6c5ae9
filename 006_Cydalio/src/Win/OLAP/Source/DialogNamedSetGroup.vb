' A dialog that asks for a name and creates a new named set group in the given cube. The name is
' checked without regard to case against the cube's server groups and then its user groups, and
' only a name found in neither is passed to the cube for creation. The caller passes in a cube and
' colour schema, shows the form, and after it hides itself reads DialogOk and NamedSetGroup. The
' OK button stays disabled while the trimmed text is empty.
Namespace Win.OLAP.Source
Public Class DialogNamedSetGroup
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Common.IColorSchema

#Region " Private member variables "

    Private mvarFirstPass As Boolean = True

    ''' <summary>
    ''' Becomes True only after OK has created a group; Cancel sets it back to False.
    ''' </summary>
    Private mvarDialogOk As Boolean

    ''' <summary>
    ''' Nothing until OK creates a group, and exposed through NamedSetGroup.
    ''' </summary>
    Private mvarMeasureGroup As Connectors.Olap.NamedSetGroup

    Private mvarCube As Connectors.Olap.Cube

#End Region

#Region " Constructor "

    Public Sub New(ByRef MyCube As Connectors.Olap.Cube, ByVal myColorSchema As Common.Constants.ColorSchemaEnum)
        MyBase.New()

        InitializeComponent()

        ' If the resource strings fail to load, the buttons keep their designer text and
        ' construction goes on.
        Try
            ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL
        Catch ex As Exception
            ' Do nothing
        End Try

        mvarMeasureGroup = Nothing

        mvarCube = MyCube
        Me.KeyPreview = True
        Me.ColorSchema = myColorSchema

        txtItemName.Focus()

        mvarFirstPass = False

        ' Sets the OK button's starting state, which is disabled unless the text box already has
        ' non-blank text.
        UpdateButtonStatus()

    End Sub

#End Region

#Region " ColorSchema Property "

    ''' <summary>
    ''' Maps each of six ribbon visual styles one-to-one onto the colour schema enum. Get returns
    ''' the enum's zero value for any other style, and Set leaves the style unchanged for any other
    ''' value.
    ''' </summary>
    Public Property ColorSchema() As Common.Constants.ColorSchemaEnum Implements Common.IColorSchema.ColorSchema
        Get
            Select Case Me.VisualStyle
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    Return Common.Constants.ColorSchemaEnum.Office2007Black
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    Return Common.Constants.ColorSchemaEnum.Office2007Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    Return Common.Constants.ColorSchemaEnum.Office2007Silver
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Black
                    Return Common.Constants.ColorSchemaEnum.Office2010Black
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    Return Common.Constants.ColorSchemaEnum.Office2010Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                    Return Common.Constants.ColorSchemaEnum.Office2010Silver
            End Select
        End Get
        Set(ByVal MyValue As Common.Constants.ColorSchemaEnum)
            Select Case MyValue
                Case Common.Constants.ColorSchemaEnum.Office2007Black
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
                Case Common.Constants.ColorSchemaEnum.Office2007Blue
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                Case Common.Constants.ColorSchemaEnum.Office2007Silver
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                Case Common.Constants.ColorSchemaEnum.Office2010Black
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black
                Case Common.Constants.ColorSchemaEnum.Office2010Blue
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                Case Common.Constants.ColorSchemaEnum.Office2010Silver
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
            End Select
        End Set
    End Property

#End Region


#Region " Button Procedures "

    ''' <summary>
    ''' Hides rather than closes, so the caller can still read DialogOk afterwards.
    ''' </summary>
    Protected Sub OnButtonCancelClick(ByVal MySender As System.Object, ByVal e As EventArgs) Handles ButtonCancel.Click

        mvarDialogOk = False
        Me.Hide()

    End Sub

    Protected Sub OnButtonHelpClick(ByVal MySender As System.Object, ByVal e As EventArgs) Handles ButtonHelp.Click

    End Sub

    ''' <summary>
    ''' Every early exit in this handler leaves the dialog open with DialogOk unchanged, so the user
    ''' can correct the name or cancel.
    ''' </summary>
    Protected Sub OnButtonOkClick(ByVal MySender As System.Object, ByVal e As EventArgs) Handles ButtonOK.Click

        Try

            ' With no cube, clicking OK does nothing at all.
            If mvarCube Is Nothing Then Exit Sub

            ' make sure name is not empty
            If Me.ItemName = String.Empty Then
                Exit Sub
            End If


            Dim myNamedSetGroup As Connectors.Olap.NamedSetGroup
            Dim DuplicateItemFound As Boolean

            ' Names are compared in upper case, so typing "sales" collides with an existing server
            ' group named "Sales".
            If mvarCube.ServerNamedSetGroups(False).Count > 0 Then

                For Each myNamedSetGroup In mvarCube.ServerNamedSetGroups(False)
                    DuplicateItemFound = (myNamedSetGroup.Name.ToUpper = Me.ItemName.ToUpper)

                    If DuplicateItemFound Then
                        MessageBox.Show("Group name already exists.", "PowerPanels", _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)

                        Exit Sub
                    End If
                Next
            End If

            ' User groups get the same case-insensitive check, so a name must be unique across
            ' both collections.
            If mvarCube.UserNamedSetGroups(False).Count > 0 Then

                For Each myNamedSetGroup In mvarCube.UserNamedSetGroups(False)
                    DuplicateItemFound = (myNamedSetGroup.Name.ToUpper = Me.ItemName.ToUpper)

                    If DuplicateItemFound Then
                        MessageBox.Show("Group name already exists.", "PowerPanels", _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)

                        Exit Sub
                    End If
                Next

            End If

            ' If the cube returns Nothing, the dialog stays open and shows no message.
            mvarMeasureGroup = mvarCube.CreateNamedSetGroup(Me.ItemName, "")
            If (mvarMeasureGroup Is Nothing) Then
                Exit Sub
            End If

        Catch ex As Exception
            ' Any exception from the lookups or the creation is shown to the user, and the dialog
            ' stays open.
            MessageBox.Show(ex.Message, "PowerPanels", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        ' Reached only after a group was created, so when DialogOk is True, NamedSetGroup is set.
        Me.mvarDialogOk = True
        Me.Hide()

    End Sub

#End Region

#Region " Properties "

    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    Public ReadOnly Property ItemName() As String
        Get
            ' The text is trimmed, so "  Q1 " is checked and created as "Q1".
            Return CType(Me.txtItemName.Text, String).Trim
        End Get
    End Property

    Public ReadOnly Property NamedSetGroup() As Connectors.Olap.NamedSetGroup
        Get
            Return mvarMeasureGroup
        End Get
    End Property

#End Region

#Region " Form Handling "

    Private Sub UpdateButtonStatus()

        ' Uses the same trim as ItemName, so a name made only of spaces keeps OK disabled. This
        ' matches the empty-name guard in the OK handler.
        ButtonOK.Enabled = (CType(Me.txtItemName.Text, String).Trim.Length > 0)

    End Sub

    Private Sub OnTextBoxChanged(ByVal MySender As System.Object, ByVal e As EventArgs) Handles txtItemName.TextChanged

        UpdateButtonStatus()

    End Sub

#End Region

End Class
End Namespace
