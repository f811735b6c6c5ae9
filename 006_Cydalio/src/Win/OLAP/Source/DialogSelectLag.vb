' Dialog that asks the user for a signed offset: a count from a numeric control plus a direction
' from two radio buttons. The OK and Cancel buttons, or Enter and Escape, store the outcome in
' mvarDialogOk and hide the form, after which the caller reads DialogOk and Index from the
' still-live instance. ColorSchema translates the shared color scheme enum to and from the ribbon
' form's VisualStyle.
Imports Cydalio.Win.Controls.Constants
Imports Cydalio.Common

Namespace Win.OLAP.Source
Public Class DialogSelectLag
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema

    ''' <summary>
    ''' Starts False and is changed only by the OK and Cancel handlers, so closing the form any
    ''' other way reports no acceptance on first use.
    ''' </summary>
    Private mvarDialogOk As Boolean

    Public Sub New(ByVal MyColorSchema As Cydalio.Common.Constants.ColorSchemaEnum)

        MyBase.New()

        Me.InitializeComponent()
        Try
            Me.ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            Me.ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            Me.ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL

        Catch MyException As Exception
        End Try
        Me.ColorSchema = MyColorSchema

        ' Lets the form see Enter and Escape before the focused control handles them.
        Me.KeyPreview = True

    End Sub

    Private Sub OnButtonOkClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        mvarDialogOk = True
        ' Hide rather than Close keeps the controls readable, so Index still works after the
        ' dialog returns.
        Me.Hide()
    End Sub
    Private Sub OnButtonCancelClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        mvarDialogOk = False
        Me.Hide()
    End Sub

    Private Sub OnMeKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim KeyCode As Keys = e.KeyCode

        If KeyCode = Keys.Enter Then
            ' Enter must not accept while OK is disabled, matching what a mouse click could do.
            If Me.ButtonOK.Enabled = False Then
                Return
            End If
            OnButtonOkClick(Nothing, EventArgs.Empty)
        ElseIf KeyCode = Keys.Escape Then
            OnButtonCancelClick(Nothing, EventArgs.Empty)
        ElseIf KeyCode = Keys.F1 Then
        End If

    End Sub

    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    Public ReadOnly Property Index() As Integer
        Get
            Dim IndexSeleted As Boolean = True
            Dim IndexValue As Integer
            ' Select Case True picks the first radio button that is checked; the value is
            ' converted with Convert.ToInt32, which rounds any fraction in the Decimal.
            Select Case IndexSeleted
                Case RBBefore.Checked
                    IndexValue = Convert.ToInt32(NUDIndex.Value)
                Case RBAfter.Checked
                    ' After is returned as a negative number, so a count of 3 gives -3 and Before
                    ' gives 3.
                    IndexValue = Convert.ToInt32(Me.NUDIndex.Value) * -1
                Case Else
                    ' Reached only when neither radio button is checked.
                    IndexValue = 2
            End Select
            Return IndexValue
        End Get
    End Property

#Region " Ctrl Herency "

    Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get
            Dim MyValue As Common.Constants.ColorSchemaEnum
            Select Case Me.VisualStyle

                ' The Custom style stands for the Office2003 scheme, so the getter and setter map
                ' it both ways.
                Case C1.Win.C1Ribbon.VisualStyle.Custom

                    MyValue = Common.Constants.ColorSchemaEnum.Office2003

                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue

                    MyValue = Common.Constants.ColorSchemaEnum.Blue

                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black

                    MyValue = Common.Constants.ColorSchemaEnum.Black

                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver

                    MyValue = Common.Constants.ColorSchemaEnum.Silver

                Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue

                    MyValue = Common.Constants.ColorSchemaEnum.Office2010Blue

                Case C1.Win.C1Ribbon.VisualStyle.Office2010Black

                    MyValue = Common.Constants.ColorSchemaEnum.Office2010Black

                ' Any VisualStyle not listed above reads back as Blue.
                Case Else
                    MyValue = Common.Constants.ColorSchemaEnum.Blue

            End Select
            Return MyValue
        End Get
        Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)

            ' A value with no matching case leaves VisualStyle unchanged.
            Select Case CInt(MyValue)

                Case Common.Constants.ColorSchemaEnum.Office2003

                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Custom

                Case Common.Constants.ColorSchemaEnum.Blue

                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue

                Case Common.Constants.ColorSchemaEnum.Black

                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black

                Case Common.Constants.ColorSchemaEnum.Silver

                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver

                Case Common.Constants.ColorSchemaEnum.Office2010Blue

                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue

                Case Common.Constants.ColorSchemaEnum.Office2010Black

                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black

            End Select

        End Set
    End Property

#End Region


End Class
End Namespace
