' Lets the user pick one user group from a repository's list and reports the choice back to the
' caller. The constructor stores the repository, image list and color schema, and the list is
' filled once, on the first Shown event. Mouse hit testing or keyboard selection records the
' chosen item and enables OK only when its Tag is a UserGroup. OK, double-click and Enter repeat
' that check before setting DialogOk and hiding the form. Cancel and OK both hide rather than
' close, so the caller reads DialogOk and UserGroup afterwards.
Imports Cydalio.ClearView
Imports System.Windows.Forms
Imports System.Collections.Generic
Imports Cydalio.Common.Constants
Imports PowerPanels.Repositories

Namespace Global.Cydalio.Win.Repository
Public Class FormSelectUserGroup
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema

    'is the first time dialog is shwoing
    Private mvarFirstPass As Boolean = True
    ''' <summary>
    ''' Starts False, becomes True only after OK passes its checks, and is set back to False by
    ''' Cancel.
    ''' </summary>
    Private mvarDialogOk As Boolean
    ''' <summary>
    ''' The item last hit by a mouse-down or selected by keyboard; Nothing after a click on empty
    ''' space.
    ''' </summary>
    Private mvarSelectedListItem As ListViewItem
    Private mvarPowerPanelsRepository As PowerPanelsRepository

    Public Sub New(ByVal MyPowerPanelsRepository As PowerPanelsRepository, ByVal MyImageList As ImageList, ByVal myColorSchema As ColorSchemaEnum)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Lets the form's KeyDown handler see Enter, Escape and F1 before the focused list view
        ' does.
        Me.KeyPreview = True

        mvarPowerPanelsRepository = MyPowerPanelsRepository

        ' Used later as the list's small image list; each item asks for index 1, so the list must
        ' hold at least two images.
        Me.ImageList16 = MyImageList

        ' Going through the property applies both the form's visual style and the matching list
        ' view colors.
        Me.ColorSchema = myColorSchema

    End Sub

    Public Property ColorSchema() As ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema

        Get
            ' Derived from the current VisualStyle; any style not listed here reports as Blue2007.
            Select Case Me.VisualStyle
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    Return ColorSchemaEnum.Blue2007
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    Return ColorSchemaEnum.Silver2007
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    Return ColorSchemaEnum.Black2007
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    Return ColorSchemaEnum.Blue2010
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                    Return ColorSchemaEnum.Silver2010
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Black
                    Return ColorSchemaEnum.Black2010
                Case Else
                    Return ColorSchemaEnum.Blue2007
            End Select
        End Get

        Set(ByVal MyValue As ColorSchemaEnum)
            ' An enum value not listed leaves VisualStyle unchanged.
            Select Case MyValue
                Case ColorSchemaEnum.Blue2007
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                Case ColorSchemaEnum.Silver2007
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                Case ColorSchemaEnum.Black2007
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
                Case ColorSchemaEnum.Blue2010
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                Case ColorSchemaEnum.Silver2010
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                Case ColorSchemaEnum.Black2010
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black
            End Select

            ' Reads back through the getter, so the list colors follow the style actually applied
            ' rather than the requested value; both black schemes use a fixed mid-grey (128, 128,
            ' 128) background.
            Select Case Me.ColorSchema
                Case ColorSchemaEnum.Blue2007
                    Me.lvSelectDataSource.BackColor = SkinColorConstants.BackColor_Blue2007()
                    Me.lvSelectDataSource.ForeColor = SkinColorConstants.Blue_Control_ForeColor()
                Case ColorSchemaEnum.Silver2007
                    Me.lvSelectDataSource.ForeColor = SkinColorConstants.Silver_Control_ForeColor()
                    Me.lvSelectDataSource.BackColor = SkinColorConstants.BackColor_Silver2007()
                Case ColorSchemaEnum.Black2007
                    Me.lvSelectDataSource.BackColor = System.Drawing.Color.FromArgb(128, 128, 128)
                    Me.lvSelectDataSource.ForeColor = SkinColorConstants.Black_Control_ForeColor()
                Case ColorSchemaEnum.Blue2010
                    Me.lvSelectDataSource.ForeColor = SkinColorConstants.Blue_Control_ForeColor()
                    Me.lvSelectDataSource.BackColor = SkinColorConstants.BackColor_Blue2010()
                Case ColorSchemaEnum.Silver2010
                    Me.lvSelectDataSource.ForeColor = SkinColorConstants.Silver_Control_ForeColor()
                    Me.lvSelectDataSource.BackColor = SkinColorConstants.BackColor_Silver2010()
                Case ColorSchemaEnum.Black2010
                    Me.lvSelectDataSource.BackColor = System.Drawing.Color.FromArgb(128, 128, 128)
                    Me.lvSelectDataSource.ForeColor = SkinColorConstants.Black_Control_ForeColor()
            End Select

        End Set

    End Property

    Public ReadOnly Property PowerPanelsRepository() As PowerPanelsRepository
        Get
            Return mvarPowerPanelsRepository
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing unless an item is selected and its Tag's exact runtime type is UserGroup;
    ''' the GetType comparison also rejects subclasses.
    ''' </summary>
    Public ReadOnly Property UserGroup() As UserGroup
        Get
            Dim myDataSourceCon As UserGroup

            If mvarSelectedListItem Is Nothing Then
                myDataSourceCon = Nothing
            ElseIf mvarSelectedListItem.Tag Is Nothing Then
                myDataSourceCon = Nothing
            ElseIf mvarSelectedListItem.Tag.GetType IsNot GetType(UserGroup) Then
                myDataSourceCon = Nothing
            Else
                myDataSourceCon = CType(mvarSelectedListItem.Tag, UserGroup)
            End If

            Return myDataSourceCon

        End Get
    End Property

    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    ''' <summary>
    ''' Hides rather than closes, so the instance and its state stay readable by the caller.
    ''' </summary>
    Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click
        mvarDialogOk = False
        Me.Hide()
    End Sub

    ''' <summary>
    ''' F1 is routed here from the KeyDown handler.
    ''' </summary>
    Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonHelp.Click
    End Sub

    ''' <summary>
    ''' Runs the same three checks as the UserGroup property, so DialogOk is only ever True when
    ''' UserGroup returns a value.
    ''' </summary>
    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonOK.Click

        Dim myValue As Boolean

        ' Check to see if an item was actually selected and if it was a user group
        If mvarSelectedListItem Is Nothing Then
            myValue = True
        ElseIf mvarSelectedListItem.Tag Is Nothing Then
            myValue = True
        ElseIf mvarSelectedListItem.Tag.GetType IsNot GetType(UserGroup) Then
            myValue = True
        Else
            myValue = False
        End If

        ' On a failed check the dialog stays open and DialogOk keeps its previous value.
        If myValue Then
            Exit Sub
        End If

        mvarDialogOk = True

        Me.Hide()

    End Sub

    ''' <summary>
    ''' Fills the list once; with no repository, no collection or an empty collection it returns
    ''' before touching the list, leaving it empty and OK never enabled.
    ''' </summary>
    Private Sub Initialise()

        Dim myListItem As ListViewItem
        Dim myUserGroup As UserGroup
        Dim mvarUserGroups As UserGroups

        ' This should really only happen when development testing
        If Me.PowerPanelsRepository Is Nothing Then

            Exit Sub

        End If

        mvarUserGroups = Me.PowerPanelsRepository.UserGroups

        If mvarUserGroups Is Nothing Then
            Exit Sub
        End If

        If mvarUserGroups.Count <= 0 Then
            Exit Sub
        End If

        Me.lvSelectDataSource.SmallImageList = Me.ImageList16

        ' Get all the user groups and add them to the list
        Me.lvSelectDataSource.BeginUpdate()

        ' Reads the UserGroups property again rather than using the local copy checked above.
        For Each myUserGroup In CType(Me.PowerPanelsRepository.UserGroups, List(Of UserGroup))

            myListItem = Me.lvSelectDataSource.Items.Add(myUserGroup.ObjectName)
            ' Index 1 is the second image in ImageList16.
            myListItem.ImageIndex = 1
            ' The Tag carries the group itself; the UserGroup property and every OK check read it
            ' back from here.
            myListItem.Tag = myUserGroup

        Next

        Me.lvSelectDataSource.EndUpdate()

    End Sub

    Private Sub UpdateButtonStatus()

    End Sub

    ''' <summary>
    ''' GetItemAt finds the item on that row; the extra Bounds test returns an item only when the
    ''' point lies inside its rectangle, otherwise Nothing.
    ''' </summary>
    Private Function NodeHitTest(ByVal x As Integer, ByVal y As Integer, ByVal MyListView As ListView) As ListViewItem

        Dim myListItem As ListViewItem
        Dim myPoint As System.Drawing.Point
        Dim myRectangle As System.Drawing.Rectangle

        myListItem = CType(MyListView.GetItemAt(x, y), ListViewItem)

        If myListItem IsNot Nothing Then
            myPoint = New System.Drawing.Point
            myPoint.X = x
            myPoint.Y = y

            myRectangle = myListItem.Bounds

            If myRectangle.Contains(myPoint) Then
                Return myListItem
            End If
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' The mvarFirstPass flag lets Initialise run at most once per instance, so items are never
    ''' added twice.
    ''' </summary>
    Private Sub DialogSelectUserGroup_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown

        Dim myValue As Boolean

        ' Some things only need doing the first time that the form is shown
        myValue = mvarFirstPass
        If Not myValue Then
            Exit Sub
        End If

        mvarFirstPass = False

        Call Initialise()

    End Sub

    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown

        Dim keyCode As Keys
        Dim myValue As Boolean

        keyCode = e.KeyCode

        ' Enter does nothing while OK is disabled; otherwise it runs the OK logic, which checks
        ' again.
        myValue = keyCode = Keys.Enter
        If myValue Then
            myValue = Not Me.ButtonOK.Enabled
            If myValue Then
                Exit Sub
            End If
            Me.OnButtonOkClick(Nothing, EventArgs.Empty)
            Exit Sub
        End If

        ' Escape behaves like Cancel.
        myValue = keyCode = Keys.Escape
        If myValue Then
            Me.OnButtonCancelClick(Nothing, EventArgs.Empty)
            Exit Sub
        End If

        myValue = keyCode = Keys.F1
        If myValue Then
            Me.OnButtonHelpClick(Nothing, EventArgs.Empty)
        End If

    End Sub

    ''' <summary>
    ''' The preceding MouseDown has already set the selection, so a double-click on blank space
    ''' fails the OK checks and does nothing.
    ''' </summary>
    Private Sub lvSelectDataSource_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lvSelectDataSource.MouseDoubleClick
        Me.OnButtonOkClick(Nothing, EventArgs.Empty)
    End Sub

    Private Sub lvSelectDataSource_ItemSelectionChanged(sender As Object, e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvSelectDataSource.ItemSelectionChanged

        ' Keyboard navigation moves the selection as a click does.
        If Not e.IsSelected Then Exit Sub
        ' Deselection events are ignored, so moving from one item to another keeps only the newly
        ' selected item.
        mvarSelectedListItem = e.Item
        ' OK is enabled only when the selected item carries a UserGroup.
        Me.ButtonOK.Enabled = Me.UserGroup IsNot Nothing

    End Sub

    ''' <summary>
    ''' Clears the selection and disables OK before hit testing, so a click that misses every item
    ''' leaves nothing selected.
    ''' </summary>
    Private Sub lvSelectDataSource_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lvSelectDataSource.MouseDown

        Dim myValue As Boolean

        ' Nothing is selected until a user group is clicked upon
        Me.ButtonOK.Enabled = False

        mvarSelectedListItem = Nothing

        myValue = (Me.lvSelectDataSource.Items Is Nothing)
        If myValue Then
            Exit Sub
        End If

        myValue = Me.lvSelectDataSource.Items.Count <= 0
        If myValue Then
            Exit Sub
        End If

        ' Get the node that was clicked upon.
        mvarSelectedListItem = Me.NodeHitTest(e.X, e.Y, Me.lvSelectDataSource)

        ' A miss or a non-group item exits with OK still disabled and the item, if any, still
        ' recorded.
        myValue = (mvarSelectedListItem Is Nothing)
        If myValue Then
            Exit Sub
        End If

        myValue = (mvarSelectedListItem.Tag Is Nothing)
        If myValue Then
            Exit Sub
        End If

        myValue = mvarSelectedListItem.Tag.GetType IsNot GetType(UserGroup)
        If myValue Then
            Exit Sub
        End If

        Me.ButtonOK.Enabled = True

    End Sub

    Private Sub lvSelectDataSource_Resize(sender As Object, e As System.EventArgs) Handles lvSelectDataSource.Resize
        Try
            ' Keeps the first column at 95% of the list width, e.g. 200 pixels gives 190; any
            ' exception, such as having no column, is swallowed.
            Me.lvSelectDataSource.Columns(0).Width = CInt(Me.lvSelectDataSource.Width * 0.95)
        Catch myException As Exception
        End Try
    End Sub

End Class
End Namespace
