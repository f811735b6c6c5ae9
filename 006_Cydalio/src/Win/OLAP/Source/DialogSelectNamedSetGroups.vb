' Shows a modal dialog that lists a cube's user named set groups and lets the user pick one, or
' create a new group and refresh the list. The constructor sets the button captions, stores the
' cube and image list, applies the colour schema and fills the list. A mouse-down on an item
' records it as the selection and enables OK only when its Tag holds a NamedSetGroup. OK,
' double-click and Enter all repeat that check before hiding the form with DialogOk set. Because
' the form hides rather than closes, the caller reads DialogOk and NamedSetGroup after ShowDialog
' returns.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Microsoft.VisualBasic.Logging
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command

Namespace Win.OLAP.Source
Public Class DialogSelectNamedSetGroups
    Implements Cydalio.Common.IColorSchema

    ''' <summary>
    ''' Becomes True only when OK passes the selection check; Cancel sets it back to False.
    ''' </summary>
    Private mvarDialogOk As Boolean
    Private mvarFirstPass As Boolean
    Private mvarCube As Cube
    ''' <summary>
    ''' Replaced on every mouse-down in the list, and cleared first, so a click on empty space
    ''' leaves no selection.
    ''' </summary>
    Private mvarSelectedListItem As ListViewItem

    Private ImageList16 As ImageList

    Public Sub New(ByVal MyCube As Cube, ByVal MyImageList As ImageList, ByVal myColorSchema As Cydalio.Common.Constants.ColorSchemaEnum)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' A failure to read any resource string is ignored, so the designer captions stay and
        ' construction goes on.
        Try
            ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL
        Catch ex As Exception
        End Try

        mvarCube = MyCube
        ImageList16 = MyImageList
        lvSelectDataSource.SmallImageList = ImageList16
        ' Lets the form's KeyDown handler see Enter, Escape and F1 before the focused control
        ' does.
        KeyPreview = True
        ColorSchema = myColorSchema
        ' Runs last, after the image list is assigned, so the item icons can resolve.
        InitialiseGroups()
    End Sub

#Region " Properties "

    Public ReadOnly Property DialogOk As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    ''' <summary>
    ''' Gives back the selected item's Tag only when its runtime type is exactly NamedSetGroup,
    ''' otherwise Nothing. The OK handler uses the same test, so DialogOk being True means this
    ''' returns a group.
    ''' </summary>
    Public ReadOnly Property NamedSetGroup As NamedSetGroup
        Get
            If mvarSelectedListItem Is Nothing Then
                Return Nothing
            ElseIf mvarSelectedListItem.Tag Is Nothing Then
                Return Nothing
            ElseIf mvarSelectedListItem.Tag.GetType IsNot GetType(NamedSetGroup) Then
                Return Nothing
            Else
                Return mvarSelectedListItem.Tag
            End If
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Rebuilds the list from scratch. With no cube, the existing items are left untouched.
    ''' BeginUpdate and EndUpdate hold off repainting while the items are added.
    ''' </summary>
    Private Sub InitialiseGroups()
        Dim l As ListViewItem
        Dim n As NamedSetGroup

        If mvarCube Is Nothing Then
            Exit Sub
        Else
            lvSelectDataSource.BeginUpdate()
            lvSelectDataSource.Items.Clear()

            ' Each group becomes one item whose Tag carries the group object, which the selection
            ' checks and the NamedSetGroup property depend on.
            For Each n In mvarCube.UserNamedSetGroups(True)
                l = lvSelectDataSource.Items.Add(n.Name)
                ' Index into the image list given to the constructor.
                l.ImageIndex = 91
                l.Tag = n
            Next

            lvSelectDataSource.EndUpdate()
        End If

    End Sub

    ''' <summary>
    ''' Returns the item under the point only when the point also lies inside that item's Bounds,
    ''' otherwise Nothing.
    ''' </summary>
    Private Function NodeHitTest(ByVal x As Integer, ByVal y As Integer, ByVal MyListView As ListView) As ListViewItem
        Dim myNode As ListViewItem
        Dim myBounds As Rectangle
        Dim myPoint As Point

        myNode = MyListView.GetItemAt(x, y)
        If myNode IsNot Nothing Then
            myPoint = New Point
            myPoint.X = x
            myPoint.Y = y
            myBounds = myNode.Bounds
            If myBounds.Contains(myPoint) Then
                NodeHitTest = myNode
            Else
                NodeHitTest = Nothing
            End If
        Else
            NodeHitTest = Nothing
        End If
    End Function

    ''' <summary>
    ''' Reuses the OK path. The mouse-down that comes before a double-click has already set the
    ''' selection, so double-clicking a group item accepts it.
    ''' </summary>
    Private Sub lvSelectDataSource_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvSelectDataSource.MouseDoubleClick
        OnButtonOkClick(Nothing, System.EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' OK is disabled and the selection cleared before the hit test, so a click on blank space or
    ''' on an item without a group leaves OK off.
    ''' </summary>
    Private Sub lvSelectDataSource_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvSelectDataSource.MouseDown
        ButtonOK.Enabled = False
        mvarSelectedListItem = Nothing

        If lvSelectDataSource.Items Is Nothing Then
            Exit Sub
        ElseIf lvSelectDataSource.Items.Count <= 0 Then
            Exit Sub
        End If

        mvarSelectedListItem = NodeHitTest(e.X, e.Y, lvSelectDataSource)

        If mvarSelectedListItem Is Nothing Then
            Exit Sub
        ElseIf mvarSelectedListItem.Tag Is Nothing Then
            Exit Sub
        ElseIf mvarSelectedListItem.Tag.GetType IsNot GetType(NamedSetGroup) Then
            Exit Sub
        Else
            ButtonOK.Enabled = True
        End If
    End Sub

    Private Sub lvSelectedMembers_Resize(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles lvSelectDataSource.Resize
        Try
            ' Stretches the single column to the list width less 16 pixels, so a 300-pixel list
            ' gets a 284-pixel column. An error, such as no column existing yet, is swallowed.
            lvSelectDataSource.Columns(0).Width = lvSelectDataSource.Width - 16
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Exits silently when the selection is missing or is not a group. Enter and double-click call
    ''' this directly, so they get the same guard.
    ''' </summary>
    Private Sub OnButtonOkClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        If mvarSelectedListItem Is Nothing Then
            Exit Sub
        ElseIf mvarSelectedListItem.Tag Is Nothing Then
            Exit Sub
        ElseIf mvarSelectedListItem.Tag.GetType IsNot GetType(NamedSetGroup) Then
            Exit Sub
        Else
            mvarDialogOk = True
            Me.Hide()
        End If

    End Sub

    Private Sub OnButtonCancelClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        mvarDialogOk = False
        ' Hiding ends the modal ShowDialog loop while keeping the form alive for the caller to
        ' read DialogOk.
        Me.Hide()
    End Sub

    ''' <summary>
    ''' F1 in the KeyDown handler routes here.
    ''' </summary>
    Private Sub OnButtonHelpClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

    End Sub

#Region " Color Schema "

    Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get
            ' Maps the current VisualStyle back to the schema enum. Any style not listed reports
            ' Blue2007.
            Select Case Me.VisualStyle
                Case VisualStyle.Office2007Black
                    Return Constants.ColorSchemaEnum.Black2007
                Case VisualStyle.Office2007Blue
                    Return Constants.ColorSchemaEnum.Blue2007
                Case VisualStyle.Office2007Silver
                    Return Constants.ColorSchemaEnum.Silver2007
                Case VisualStyle.Office2010Black
                    Return Constants.ColorSchemaEnum.Black2010
                Case VisualStyle.Office2010Blue
                    Return Constants.ColorSchemaEnum.Blue2010
                Case VisualStyle.Office2010Silver
                    Return Constants.ColorSchemaEnum.Silver2010
                Case Else
                    Return Constants.ColorSchemaEnum.Blue2007
            End Select
        End Get
        Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
            ' Sets the visual style and the menu back colour together. A value outside these six
            ' cases changes neither.
            Select Case MyValue
                Case Constants.ColorSchemaEnum.Black2007
                    Me.VisualStyle = VisualStyle.Office2007Black
                    MainMenu.BackColor = Constants.SkinColorConstants.BackColor_Black2007
                Case Constants.ColorSchemaEnum.Black2010
                    Me.VisualStyle = VisualStyle.Office2010Black
                    MainMenu.BackColor = Constants.SkinColorConstants.BackColor_Black2010
                Case Constants.ColorSchemaEnum.Blue2007
                    Me.VisualStyle = VisualStyle.Office2007Blue
                    MainMenu.BackColor = Constants.SkinColorConstants.BackColor_Blue2007
                Case Constants.ColorSchemaEnum.Blue2010
                    Me.VisualStyle = VisualStyle.Office2010Blue
                    MainMenu.BackColor = Constants.SkinColorConstants.BackColor_Blue2010
                Case Constants.ColorSchemaEnum.Silver2007
                    Me.VisualStyle = VisualStyle.Office2007Silver
                    MainMenu.BackColor = Constants.SkinColorConstants.BackColor_Silver2007
                Case Constants.ColorSchemaEnum.Silver2010
                    Me.VisualStyle = VisualStyle.Office2010Silver
                    MainMenu.BackColor = Constants.SkinColorConstants.BackColor_Silver2010
            End Select
        End Set
    End Property

#End Region

    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, _
                ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim myKey As Keys
        Dim IsEnter As Boolean
        Dim IsEscape As Boolean

        myKey = e.KeyCode
        ' Enter acts only while OK is enabled. The variable IsEscape holds the disabled state, and
        ' Enter does nothing in that case.
        IsEnter = (myKey = Keys.Enter)
        If (IsEnter) Then
            IsEscape = Not (ButtonOK.Enabled)
            If (IsEscape) Then
                Exit Sub
            Else
                OnButtonOkClick(Nothing, System.EventArgs.Empty)
            End If
        ElseIf (myKey = Keys.Escape) Then
            ' Unload form
            OnButtonCancelClick(Nothing, System.EventArgs.Empty)
        ElseIf (myKey = Keys.F1) Then
            ' Launch Help
            OnButtonHelpClick(Nothing, System.EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Opens DialogNamedSetGroup modally for the same cube and colour schema. If the user accepts
    ''' and a group comes back, the list is rebuilt so the new group appears.
    ''' </summary>
    Private Sub RBCreateMeasureGroup_Click(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles RBCreateMeasureGroup.Click
        Dim NamedSetGroup As NamedSetGroup
        Dim x As DialogNamedSetGroup
        Dim IsOk As Boolean

        If mvarCube Is Nothing Then
            Exit Sub
        End If

        NamedSetGroup = Nothing
        x = New DialogNamedSetGroup(mvarCube, ColorSchema)
        ' The Finally block disposes the child dialog even if ShowDialog or reading its result
        ' throws.
        Try
            x.ShowDialog(Me)
            If x.DialogOk = True Then NamedSetGroup = x.NamedSetGroup
        Finally
            IsOk = (Not x Is Nothing)
            If IsOk Then x.Dispose()
        End Try

        ' Skips the rebuild when the child dialog was cancelled or returned no group, which keeps
        ' the current list and selection.
        If NamedSetGroup IsNot Nothing Then InitialiseGroups()

    End Sub

End Class
End Namespace
