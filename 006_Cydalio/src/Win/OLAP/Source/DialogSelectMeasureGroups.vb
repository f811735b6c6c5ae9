' Shows the user measure groups of an OLAP level in a list view and lets the user pick one or
' create a new one. The constructor sets the button captions, image list and colour schema, then
' fills the list through InitialiseGroups. A mouse down hit-tests the list, remembers the item and
' enables OK only when that item carries a MeasureGroup. Double click, Enter and OK all run
' OnButtonOkClick, which sets DialogOk and hides the form instead of closing it, so the caller
' reads DialogOk and MeasureGroup after ShowDialog returns.
Option Explicit On
Option Strict On

Imports C1.Win.C1Ribbon
Imports Cydalio.Common.Constants
Imports Cydalio.Win.Controls
Imports Cydalio.Common

Namespace Win.OLAP.Source
Public Class DialogSelectMeasureGroups
    Implements IColorSchema

    ''' <summary>
    ''' Image list supplied by the caller and used as the list view's small image list, so the image
    ''' index given to each item must exist in it.
    ''' </summary>
    Private ImageList16 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Set to True only by the OK path and to False by Cancel; it starts False, so closing the form
    ''' any other way reads as not accepted.
    ''' </summary>
    Private mvarDialogOk As Boolean
    Private mvarFirstPass As Boolean
    ''' <summary>
    ''' Level whose groups are listed; when Nothing the list stays empty and the create button does
    ''' nothing.
    ''' </summary>
    Private mvarLevel As Connectors.Olap.Level
    ''' <summary>
    ''' Item under the most recent mouse down, cleared at each mouse down so a click on empty space
    ''' removes the previous choice.
    ''' </summary>
    Private mvarSelectedListItem As ListViewItem

    ''' <summary>
    ''' InitializeComponent must run before any control is touched. Resource lookups sit in a Try so
    ''' that a failure keeps the designer captions, and the colour schema is applied before the list
    ''' is filled.
    ''' </summary>
    Public Sub New(ByVal MyLevel As Connectors.Olap.Level, ByVal MyImageList As ImageList, ByVal myColorSchema As Cydalio.Common.Constants.ColorSchemaEnum)

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try

            ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL

        Catch eX As Exception

        End Try

        mvarLevel = MyLevel

        Me.ImageList16 = MyImageList
        Me.lvSelectDataSource.SmallImageList = Me.ImageList16
        ' KeyPreview lets the form's KeyDown handler see Enter, Escape and F1 before the focused
        ' control does.
        Me.KeyPreview = True

        ColorSchema = myColorSchema

        InitialiseGroups()

    End Sub

    Public ReadOnly Property DialogOk() As Boolean
        Get
            DialogOk = mvarDialogOk
        End Get
    End Property


    ''' <summary>
    ''' Returns Nothing unless the Tag's runtime type is exactly MeasureGroup; the GetType
    ''' comparison also rejects subclasses.
    ''' </summary>
    Public ReadOnly Property MeasureGroup() As Connectors.Olap.MeasureGroup
        Get
            Dim ReturnValue As Connectors.Olap.MeasureGroup

            If mvarSelectedListItem Is Nothing Then
                ReturnValue = Nothing
            ElseIf mvarSelectedListItem.Tag Is Nothing Then
                ReturnValue = Nothing
            ElseIf mvarSelectedListItem.Tag.GetType IsNot GetType(Connectors.Olap.MeasureGroup) Then
                ReturnValue = Nothing
            Else
                ReturnValue = CType(mvarSelectedListItem.Tag, Connectors.Olap.MeasureGroup)
            End If

            MeasureGroup = ReturnValue

        End Get
    End Property

    ''' <summary>
    ''' Clears and refills the list, so it can be called again after a new group is created;
    ''' BeginUpdate and EndUpdate stop the control from redrawing once per added item.
    ''' </summary>
    Private Sub InitialiseGroups()
        Dim vrNew As ListViewItem
        Dim vrDimension As Connectors.Olap.MeasureGroup

        If mvarLevel Is Nothing Then

        Else

            Me.lvSelectDataSource.BeginUpdate()
            Me.lvSelectDataSource.Items.Clear()

            ' The level's groups are cast to a generic List, and each item's Tag holds the group
            ' object itself, so the selection is returned without a lookup by name.
            For Each vrDimension In CType(Me.mvarLevel.UserMeasureGroups(True), System.Collections.Generic.List(Of Connectors.Olap.MeasureGroup))

                vrNew = Me.lvSelectDataSource.Items.Add(vrDimension.Name)
                vrNew.ImageIndex = 79
                vrNew.Tag = vrDimension

            Next

            Me.lvSelectDataSource.EndUpdate()

        End If


    End Sub

    ''' <summary>
    ''' GetItemAt finds the item at the point, and the extra Bounds check drops a hit whose point
    ''' lies outside that item's rectangle. ReturnValue is left at Nothing when either test fails.
    ''' </summary>
    Private Function NodeHitTest(ByVal x As Int32, ByVal y As Int32, ByVal MyListView As ListView) As ListViewItem
        Dim ReturnValue As ListViewItem
        Dim vrNode As ListViewItem
        Dim vrBounds As Rectangle
        Dim vrPoint As Drawing.Point
        Dim vrOk As Boolean

        vrPoint = vrPoint.Empty
        vrPoint.X = x
        vrPoint.Y = y

        vrNode = MyListView.GetItemAt(x, y)
        vrOk = vrNode IsNot Nothing

        If vrOk = True Then
            vrBounds = vrNode.Bounds
            vrOk = vrBounds.Contains(vrPoint) = True
        End If

        If vrOk = True Then
            ReturnValue = vrNode
        End If

        NodeHitTest = ReturnValue

    End Function

    ''' <summary>
    ''' By the time the double click fires, MouseDown has already stored the item. OnButtonOkClick
    ''' checks it again, so a double click on blank space does nothing.
    ''' </summary>
    Private Sub lvSelectDataSource_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvSelectDataSource.MouseDoubleClick

        OnButtonOkClick(Nothing, EventArgs.Empty)

    End Sub

    ''' <summary>
    ''' Disables OK and forgets the old item first, so every exit path below leaves the dialog
    ''' unable to accept a stale or non-group item.
    ''' </summary>
    Private Sub lvSelectDataSource_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvSelectDataSource.MouseDown

        ButtonOK.Enabled = False
        mvarSelectedListItem = Nothing

        If Me.lvSelectDataSource.Items Is Nothing = True Then

        ElseIf Me.lvSelectDataSource.Items.Count <= 0 Then

        Else

            ' Only reached when the list has at least one item; an empty list leaves OK disabled.
            mvarSelectedListItem = DirectCast(Me.NodeHitTest(e.X, e.Y, Me.lvSelectDataSource), ListViewItem)

            If mvarSelectedListItem Is Nothing = True Then

            ElseIf mvarSelectedListItem.Tag Is Nothing = True Then

            ElseIf mvarSelectedListItem.Tag.GetType Is GetType(Connectors.Olap.MeasureGroup) = False Then

            Else
                ButtonOK.Enabled = True
            End If

        End If

    End Sub


    ''' <summary>
    ''' Keeps the single column 16 pixels narrower than the list, so a width of 300 gives a
    ''' 284-pixel column; the Try swallows the error raised when no column exists.
    ''' </summary>
    Private Sub lvSelectedMembers_Resize(ByVal MySender As Object, ByVal e As System.EventArgs) Handles lvSelectDataSource.Resize

        Try
            Me.lvSelectDataSource.Columns(0).Width = Me.lvSelectDataSource.Width - 16

        Catch eX As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Hides rather than closes so the caller can still read DialogOk and MeasureGroup; with no
    ''' valid selection the form stays open and DialogOk is unchanged.
    ''' </summary>
    Private Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        If mvarSelectedListItem Is Nothing = True Then
        ElseIf mvarSelectedListItem.Tag Is Nothing = True Then
        ElseIf mvarSelectedListItem.Tag.GetType Is GetType(Connectors.Olap.MeasureGroup) = False Then
        Else
            mvarDialogOk = True
            Me.Hide()
        End If

    End Sub

    Private Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        mvarDialogOk = False
        Me.Hide()
    End Sub

    Private Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
    End Sub

#Region " Color Schema Private Member Method"

    ''' <summary>
    ''' The getter maps the current ribbon visual style back to the enum and reports any unlisted
    ''' style as Office2007Blue. The setter also sets the menu back colour, and an enum value it
    ''' does not list leaves both unchanged.
    ''' </summary>
    Overloads Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            Dim ReturnValue As Cydalio.Common.Constants.ColorSchemaEnum

            Select Case Me.VisualStyle
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    ReturnValue = Cydalio.Common.Constants.ColorSchemaEnum.Office2010Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                    ReturnValue = Cydalio.Common.Constants.ColorSchemaEnum.Office2010Silver
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Black
                    ReturnValue = Cydalio.Common.Constants.ColorSchemaEnum.Office2010Black
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    ReturnValue = Cydalio.Common.Constants.ColorSchemaEnum.Office2007Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    ReturnValue = Cydalio.Common.Constants.ColorSchemaEnum.Office2007Silver
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    ReturnValue = Cydalio.Common.Constants.ColorSchemaEnum.Office2007Black
                Case Else
                    ReturnValue = Cydalio.Common.Constants.ColorSchemaEnum.Office2007Blue
            End Select

            ColorSchema = ReturnValue

        End Get
        Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)

            Select Case MyValue
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Blue
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    Me.MainMenu.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Blue2010
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Silver
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                    Me.MainMenu.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Silver2010
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Black
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black
                    Me.MainMenu.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Black2010
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2007Blue
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    Me.MainMenu.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Blue2007
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2007Silver
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    Me.MainMenu.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Silver2007
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2007Black
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    Me.MainMenu.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Black2007
            End Select

        End Set
    End Property

#End Region

#Region " Private Member Method - Handlers "


    ''' <summary>
    ''' Enter accepts only while OK is enabled, which mirrors the mouse-down validation; Escape
    ''' cancels and F1 goes to the help handler.
    ''' </summary>
    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim MyKey As Keys = e.KeyCode
        Dim BadKey As Boolean

        If MyKey = Keys.Return Then
            If Me.ButtonOK.Enabled = True Then
                Call Me.OnButtonOkClick(Nothing, EventArgs.Empty)
            End If
            Exit Sub
        Else
            BadKey = MyKey = Keys.Escape
            If BadKey = True Then
                Call Me.OnButtonCancelClick(Nothing, EventArgs.Empty)
                Exit Sub
            ElseIf MyKey = Keys.F1 Then
                Call Me.OnButtonHelpClick(Nothing, EventArgs.Empty)
                Exit Sub
            End If
        End If

    End Sub

#End Region

#Region " Create Measure Groups "

    ''' <summary>
    ''' Opens the group editor only for a level flagged as a measure level, passing this form's
    ''' colour schema. The list is rebuilt only when the editor reports acceptance.
    ''' </summary>
    Private Sub RBCreateMeasureGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBCreateMeasureGroup.Click
        Dim Ok As Boolean
        Dim DialogMeasureGroup As DialogMeasureGroup

        If mvarLevel Is Nothing = True Then

        ElseIf mvarLevel.IsMeasureLevel = False Then

        Else

            DialogMeasureGroup = New DialogMeasureGroup(mvarLevel, Me.ColorSchema)

            Try
                DialogMeasureGroup.ShowDialog(Me)
                Ok = DialogMeasureGroup.DialogOk
                If Ok Then
                    InitialiseGroups()
                End If

            Finally
                ' Ok is reused here as a not-Nothing flag, and the Finally block disposes the
                ' editor even when ShowDialog throws.
                Ok = DialogMeasureGroup Is Nothing = False
                If Ok = True Then
                    DialogMeasureGroup.Dispose()
                End If

            End Try


        End If


    End Sub

#End Region

End Class
End Namespace
