' Shows a dialog where the user picks a function index and a level from the hierarchy of a given
' OLAP member, then reports the choice back through read-only properties. The caller builds it
' with a color schema and calls Initialise with the member and starting index to fill and
' preselect the lists. Then it shows the form. OK, Cancel, Return and Escape only set a flag and
' hide the form rather than close it, so the caller can still read DialogOk, PeriodLevel and Index
' afterwards. ColorSchema converts between the shared schema enum and the ribbon visual style in
' both directions.
Namespace Win.OLAP.Source
    Public Class DialogTimePeriods : Inherits C1.Win.C1Ribbon.C1RibbonForm : Implements Cydalio.Common.IColorSchema

#Region "Members"
        ''' <summary>
        ''' Stays False unless the OK path runs; Cancel resets it, so DialogOk reflects only the
        ''' last button used.
        ''' </summary>
        Private mvarDialogOk As Boolean

        Private mvarMember As Cydalio.Connectors.Olap.Member
        ''' <summary>
        ''' The member's own level, captured in Initialise; PeriodLevel falls back to it when the
        ''' levels list yields no usable selection.
        ''' </summary>
        Private mvarPeriodLevel As Cydalio.Connectors.Olap.Level
        Private mvarIndex As Integer
#End Region

#Region "Construction And Destruction"

        Public Sub New(ByVal MyColorSchema As Cydalio.Common.Constants.ColorSchemaEnum)

            ' This call is required by the Windows Form Designer.
            Me.InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.

            Try

                ' A failure loading any of these resource strings is swallowed, leaving the
                ' remaining buttons with their designer text.
                Me.ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
                Me.ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
                Me.ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL

            Catch ex As Exception

            End Try

            Me.ColorSchema = MyColorSchema

            ' Lets the form's KeyDown handler see Return and Escape before the focused control
            ' does.
            Me.KeyPreview = True
        End Sub

#End Region

#Region "Public Methods"

        ''' <summary>
        ''' Any exception here is swallowed, so a failure partway leaves the levels list partly
        ''' filled and the member text box unset; the fields assigned before the failure keep their
        ''' values.
        ''' </summary>
        Public Sub Initialise(ByVal MyMember As Cydalio.Connectors.Olap.Member, ByVal MyIndex As Integer)
            Try

                Me.mvarMember = MyMember
                Me.mvarIndex = MyIndex
                Me.mvarPeriodLevel = CType(MyMember.Level, Cydalio.Connectors.Olap.Level)

                ' The function list is driven only by the index; mvarIndex is stored but Index
                ' reads the combo's live value instead.
                Me.cmbFunctions.SelectedIndex = MyIndex


                Dim h As Cydalio.Connectors.Olap.Hierarchy = MyMember.Hierarchy

                ' Levels are appended without clearing the list, so a second call adds them again.
                ' The option whose UniqueName matches the member's level becomes the initial
                ' selection.
                If Not h.Levels Is Nothing AndAlso h.Levels.Count > 0 Then
                    For Each l As Cydalio.Connectors.Olap.Level In h.Levels
                        Dim OOption As New C1.Win.C1InputPanel.InputOption(l.Caption)
                        ' The Level object rides on the option's Tag so PeriodLevel can recover it
                        ' from the selection.
                        OOption.Tag = l
                        Me.cmbLevels.Items.Add(OOption)
                        If MyMember.Level.UniqueName.Equals(l.UniqueName) = True Then
                            Me.cmbLevels.SelectedOption = OOption
                        End If
                    Next
                End If
                Me.txtSelectedmember.Text = MyMember.Caption
                Me.txtSelectedmember.Tag = MyMember

            Catch ex As Exception

            End Try
        End Sub


#End Region

#Region "Private Methods"

        Private Sub OnButtonOkClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
            Me.mvarDialogOk = True
            Me.Hide()
        End Sub
        Private Sub OnButtonCancelClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
            Me.mvarDialogOk = False
            Me.Hide()
        End Sub

        ''' <summary>
        ''' Return accepts only while ButtonOK is enabled, so a disabled OK cannot be bypassed from
        ''' the keyboard. Despite its name, OKPressed is true for Escape, which cancels.
        ''' </summary>
        Private Sub OnMeKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
            Dim MyKey As Keys = e.KeyCode
            Dim AcceptPressed As Boolean

            AcceptPressed = (MyKey = Keys.Return)

            If AcceptPressed = True Then
                If Me.ButtonOK.Enabled = False Then
                    Exit Sub
                End If
                Me.OnButtonOkClick(Nothing, EventArgs.Empty)
            Else
                Dim OKPressed As Boolean
                OKPressed = (MyKey = Keys.Escape)

                If OKPressed = True Then
                    Me.OnButtonCancelClick(Nothing, EventArgs.Empty)
                End If
            End If


        End Sub

#End Region

#Region "Properties"
        Public ReadOnly Property DialogOk() As Boolean
            Get
                Return Me.mvarDialogOk
            End Get
        End Property


        Private ReadOnly Property Member() As Cydalio.Connectors.Olap.Member
            Get
                Return Me.mvarMember
            End Get
        End Property
        ''' <summary>
        ''' Returns the Level tagged on the selected option. If nothing is selected, the tag is
        ''' missing or not a Level, or reading throws, it returns the member's original level
        ''' instead.
        ''' </summary>
        Public ReadOnly Property PeriodLevel() As Cydalio.Connectors.Olap.Level
            Get
                Try

                    Dim MyOption As C1.Win.C1InputPanel.InputOption = CType(Me.cmbLevels.SelectedOption, C1.Win.C1InputPanel.InputOption)
                    If Not MyOption Is Nothing AndAlso MyOption.Tag Is Nothing = False Then
                        Dim SelectedLevel As Cydalio.Connectors.Olap.Level = TryCast(MyOption.Tag, Cydalio.Connectors.Olap.Level)
                        If SelectedLevel Is Nothing = False Then
                            Return SelectedLevel
                        End If
                    End If
                Catch ex As Exception

                End Try

                Return Me.mvarPeriodLevel
            End Get
        End Property

        ''' <summary>
        ''' Read directly from the combo, so it reflects the user's change, not the value passed to
        ''' Initialise.
        ''' </summary>
        Public ReadOnly Property Index() As Integer
            Get
                Return Me.cmbFunctions.SelectedIndex
            End Get
        End Property
#End Region

#Region " IColorSchema Implementation "

        Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
            Get

                Dim schema As Cydalio.Common.Constants.ColorSchemaEnum
                ' VisualStyle is read as an Integer and compared against the enum cases. Any style
                ' not listed, like a newer Office style, reports Silver.
                Dim style As Integer = Me.VisualStyle

                Select Case style
                    Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                        schema = Cydalio.Common.Constants.ColorSchemaEnum.Blue
                    Case C1.Win.C1Ribbon.VisualStyle.Office2007Black
                        schema = Cydalio.Common.Constants.ColorSchemaEnum.Black
                    Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                        schema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
                    Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                        schema = Cydalio.Common.Constants.ColorSchemaEnum.VS2010
                    Case C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                        schema = Cydalio.Common.Constants.ColorSchemaEnum.Office2010
                    Case C1.Win.C1Ribbon.VisualStyle.Custom
                        schema = Cydalio.Common.Constants.ColorSchemaEnum.Custom
                    Case Else
                        schema = Cydalio.Common.Constants.ColorSchemaEnum.Silver
                End Select

                Return schema

            End Get
            Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)

                ' Maps by raw integer rather than by enum name. For example, 3 sets
                ' Office2010Blue, which the getter then reports as VS2010, and 4 sets
                ' Office2010Silver, reported as Office2010. Values outside 0 to 5 leave the
                ' current style unchanged.
                Dim schemaIndex As Integer = CInt(MyValue)

                Select Case schemaIndex
                    Case 0
                        Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                        Return
                    Case 1
                        Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
                        Return
                    Case 2
                        Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                        Return
                    Case 3
                        Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                        Return
                    Case 4
                        Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                        Return
                    Case 5
                        Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Custom
                        Return

                    Case Else
                        Return
                End Select

            End Set
        End Property

#End Region

    End Class
End Namespace
