' Collects a name and description for a new measure group on an OLAP level and creates that group
' through the level. A name is accepted only if it matches no existing server or user measure
' group on the level, compared without regard to case. The constructor stores the level and
' applies the colour scheme. The OK button is enabled only while the trimmed name is non-empty.
' Both buttons hide the form rather than close it, so callers can still read DialogOk and
' MeasureGroup afterwards.
Imports System.ComponentModel
Imports Cydalio.Common.Constants

Namespace Win.OLAP.Source
Public Class DialogMeasureGroup
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema

#Region "User Methods"

    Public Sub New(ByRef MyLevel As Cydalio.Connectors.Olap.Level, ByVal myColorSchema As Cydalio.Common.Constants.ColorSchemaEnum)
        MyBase.New()

        mvarFirstPass = True

        InitializeComponent()

        Try
            ' If a resource lookup fails, the exception is swallowed and the designer's captions
            ' stay in place.
            ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL
        Catch ex As Exception
        End Try

        ' MeasureGroup reports Nothing until an OK click successfully creates a group.
        mvarMeasureGroup = Nothing

        mvarLevel = MyLevel

        Me.KeyPreview = True

        ' Goes through the ColorSchema property, which translates the enum into the form's
        ' VisualStyle.
        Me.ColorSchema = myColorSchema

        txtItemName.Focus()

        mvarFirstPass = False

        ' Sets the initial OK state from the starting text, before any TextChanged event has
        ' fired.
        Call UpdateButtonStatus()

    End Sub

    ''' <summary>
    ''' The getter maps VisualStyle back to the enum, and any style without its own case reads as
    ''' black. The setter leaves VisualStyle unchanged for enum values it does not list.
    ''' </summary>
    Public Shadows Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get
            Dim result As ColorSchemaEnum

            Select Case Me.VisualStyle
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    result = ColorSchemaEnum.blue

                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    result = ColorSchemaEnum.black

                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    result = ColorSchemaEnum.silver

                Case C1.Win.C1Ribbon.VisualStyle.Windows7
                    result = ColorSchemaEnum.classic

                Case C1.Win.C1Ribbon.VisualStyle.Custom
                    result = ColorSchemaEnum.otro

                Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    result = ColorSchemaEnum.blue2010

                Case Else
                    result = ColorSchemaEnum.black

            End Select

            Return result

        End Get
        Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
            Select Case MyValue
                Case ColorSchemaEnum.black
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black

                Case ColorSchemaEnum.silver
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver

                Case ColorSchemaEnum.blue
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue

                Case ColorSchemaEnum.otro
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Custom

                Case ColorSchemaEnum.blue2010
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue

                Case ColorSchemaEnum.classic
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Windows7

            End Select

        End Set
    End Property

    Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click

        ' Clears the result flag, so a caller sees False even if an earlier OK click had set it.
        mvarDialogOk = False

        Me.Hide()

    End Sub

    Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonHelp.Click

    End Sub

    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonOK.Click

        Dim MEA As Cydalio.Connectors.Olap.MeasureGroup
        Dim mybNameOk As Boolean
        Dim MyMeasureGroup As Cydalio.Connectors.Olap.MeasureGroup

        Try
            ' With no level or no name, the click does nothing and the dialog stays open.
            If mvarLevel Is Nothing Then Exit Sub

            If ItemName.Trim.Equals(String.Empty) Then
                Exit Sub

            End If

            ' Names are compared in upper case, so "Sales" collides with an existing "SALES". The
            ' warning leaves the dialog open for editing.
            If mvarLevel.ServerMeasureGroups.Count > 0 Then
                For Each MyMeasureGroup In mvarLevel.ServerMeasureGroups
                    mybNameOk = MyMeasureGroup.Name.ToUpper.Equals(ItemName.ToUpper)
                    If mybNameOk Then
                        MessageBox.Show("Group name already exists.", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub

                    End If

                Next

            End If

            If mvarLevel.UserMeasureGroups(False).Count > 0 Then
                For Each MEA In mvarLevel.UserMeasureGroups(False)
                    mybNameOk = MEA.Name.ToUpper.Equals(ItemName.ToUpper)
                    If mybNameOk Then
                        MessageBox.Show("Group name already exists.", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub

                    End If

                Next

            End If

            ' ItemName is already trimmed, while the description is passed exactly as typed.
            mvarMeasureGroup = mvarLevel.CreateMeasureGroup(ItemName, txtDescription.Text)

            ' If creation returns Nothing, the dialog stays open and DialogOk keeps its previous
            ' value.
            If mvarMeasureGroup Is Nothing Then Exit Sub

        Catch ex As Exception
            ' Any failure during the checks or the creation is shown to the user, and the dialog
            ' stays open.
            MessageBox.Show(ex.Message, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub

        End Try

        ' Reached only after a non-Nothing group has been created, so DialogOk True implies that
        ' MeasureGroup is set.
        mvarDialogOk = True

        Me.Hide()

    End Sub

    Public ReadOnly Property DialogOk As Boolean
        Get
            Return mvarDialogOk

        End Get
    End Property

    Public ReadOnly Property ItemName As String
        Get
            Return txtItemName.Text.Trim

        End Get
    End Property


    Public ReadOnly Property MeasureGroup As Cydalio.Connectors.Olap.MeasureGroup
        Get
            Return mvarMeasureGroup

        End Get
    End Property

#End Region

#Region "User Procedures"

    Private Sub UpdateButtonStatus()

        ' A name made only of spaces counts as empty, so it keeps OK disabled.
        ButtonOK.Enabled = txtItemName.Text.Trim.Length > 0

    End Sub

#End Region

#Region "Event Procedures"

    Private Sub OnTextBoxChanged(ByVal MySender As Object, ByVal e As System.EventArgs) Handles txtItemName.TextChanged

        UpdateButtonStatus()

    End Sub

#End Region

#Region "Variables / Properties"

    Private mvarFirstPass As Boolean

    Private mvarDialogOk As Boolean
    Private mvarMeasureGroup As Cydalio.Connectors.Olap.MeasureGroup
    Private mvarLevel As Cydalio.Connectors.Olap.Level

#End Region

End Class
End Namespace
