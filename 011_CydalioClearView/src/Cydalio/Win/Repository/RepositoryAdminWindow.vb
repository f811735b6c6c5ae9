' Provides the repository administration window: a ribbon form whose explorer has Users, Servers
' and Objects panels, each filled with its own source control. The constructor stores the
' repository, image lists and colour schema and builds the small-icon list. The panel contents are
' created only on the first Shown event. After that, the ribbon's New Usergroup and New User
' buttons open modal editors and pass each confirmed result to the Users panel source. Selecting
' or collapsing an explorer panel sets the caption shown on the collapsed bar.
Imports Cydalio.ClearView
Imports System.Reflection
Imports System.IO
Imports PowerPanels.Repositories
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Common.constants
Imports Cydalio.Win.SQL
Imports PowerPanels


Namespace Global.Cydalio.Win.Repository
Public Class RepositoryAdminWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema


    Private mvarPowerPanelsRepository As PowerPanelsRepository
    ''' <summary>
    ''' Kept so the getter returns the last schema assigned, even one the setter's Select has no
    ''' case for.
    ''' </summary>
    Private mvarColorSchema As Cydalio.Common.Constants.ColorSchemaEnum
    ''' <summary>
    ''' Ensures InitialiseControlState runs at most once, on the first Shown event.
    ''' </summary>
    Private mvarFirstPass As Boolean = True
    ''' <summary>
    ''' Stays Nothing until InitialiseControlState runs; the ribbon handler adds new users and
    ''' groups through it.
    ''' </summary>
    Private RepositoryUsersSource As RepositoryUsersSource

    Public Sub New(ByVal MyPowerPanelsRepository As PowerPanelsRepository, ByVal MyImagelist16 As ImageList, ByVal MyImagelist32 As ImageList, ByVal MyColorSchema As Cydalio.Common.Constants.ColorSchemaEnum)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mvarPowerPanelsRepository = MyPowerPanelsRepository
        ' These assignments must follow InitializeComponent, because the ColorSchema setter styles
        ' ObjectExplorer and PrepareIcons16 reads the ribbon buttons' images.
        Me.ImageList16 = MyImagelist16
        Me.ImageList32 = MyImagelist32
        Me.ColorSchema = MyColorSchema

        ' Builds ImageListRepository, which the New User dialog later receives.
        Me.PrepareIcons16()

    End Sub

    Public ReadOnly Property PowerPanelsRepository() As PowerPanelsRepository
        Get
            Return mvarPowerPanelsRepository
        End Get
    End Property

    ''' <summary>
    ''' Handles ribbon clicks, ignoring events that have no sender or item and every event type
    ''' except Click.
    ''' </summary>
    Private Sub C1Ribbon1_RibbonEvent(ByVal MySender As Object, ByVal e As C1.Win.C1Ribbon.RibbonEventArgs) Handles C1Ribbon1.RibbonEvent
        Dim MyUserGroup As UserGroup
        Dim MyFormUsergroup As FormRepositoryUserGroup
        Dim MyUser As User
        Dim MyFormUser As FormRepositoryUser
        Dim MyShown As Boolean

        MyShown = (MySender Is Nothing)
        If MyShown Then
            Exit Sub
        End If

        MyShown = (e.Item Is Nothing)
        If MyShown Then
            Exit Sub
        End If

        MyShown = (e.EventType = C1.Win.C1Ribbon.RibbonEventType.Click)
        If MyShown Then

            ' Select Case True matches the clicked item by reference against each button, so only
            ' the first matching Case runs.
            Select Case True
                Case e.Item Is Me.RBNewUsergroup

                    'The user has clicked the New Usergroup button 
                    MyUserGroup = Nothing
                    MyFormUsergroup = New FormRepositoryUserGroup(Me.PowerPanelsRepository, Me.ImageList16, Me.ColorSchema)
                    Try
                        ' The group is read only when the dialog reports DialogOk; otherwise
                        ' MyUserGroup stays Nothing and nothing is added.
                        MyFormUsergroup.ShowDialog(Me)
                        MyShown = MyFormUsergroup.DialogOk
                        If MyShown Then
                            MyUserGroup = MyFormUsergroup.UserGroup
                        End If
                    Finally
                        ' Disposal sits in Finally, so the dialog is released even if ShowDialog
                        ' or reading its result throws.
                        MyShown = Not (MyFormUsergroup Is Nothing)
                        If MyShown Then
                            MyFormUsergroup.Dispose()
                        End If
                    End Try
                    MyShown = Not (MyUserGroup Is Nothing)
                    If MyShown Then
                        ' The group reference was taken before the dialog was disposed, so it is
                        ' still available to add here.
                        Me.RepositoryUsersSource.AddUserGroup(MyUserGroup)
                    End If

                Case e.Item Is Me.RBNewUser

                    'The user has clicked the New User button 
                    MyUser = Nothing
                    ' Unlike the group dialog, this one receives ImageListRepository rather than
                    ' ImageList16.
                    MyFormUser = New FormRepositoryUser(Me.PowerPanelsRepository, Me.ImageListRepository, Me.ColorSchema)
                    Try
                        MyFormUser.ShowDialog(Me)
                        MyShown = MyFormUser.DialogOk
                        If MyShown Then
                            MyUser = MyFormUser.User
                        End If
                    Finally
                        MyShown = Not (MyFormUser Is Nothing)
                        If MyShown Then
                            MyFormUser.Dispose()
                        End If
                    End Try
                    MyShown = Not (MyUser Is Nothing)
                    If MyShown Then
                        Me.RepositoryUsersSource.AddUser(MyUser)
                    End If

            End Select
        End If

    End Sub

    Private Sub ObjectExplorer_CloseButtonClick(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ObjectExplorer.CloseButtonClick

    End Sub

    Private Sub ObjectExplorer_CollapseButtonClick(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ObjectExplorer.CollapseButtonClick
        Dim MyShown As Boolean

        ' Hides the splitter whenever the explorer reports Collapsed, as read at the moment this
        ' event is raised.
        Me.SplitterMain.Visible = Not Me.ObjectExplorer.Collapsed

        ' Picks the collapsed-bar caption from the selected panel. If no panel matches, the
        ' previous caption stays.
        MyShown = (Me.ObjectExplorer.SelectedPanel Is Me.C1PanelUsers)
        If MyShown Then
            Me.ObjectExplorer.UIStrings.Content = New String() {"NavBarCollapsedBarText:Users"}
        Else
            MyShown = (Me.ObjectExplorer.SelectedPanel Is Me.C1PanelServers)
            If MyShown Then
                Me.ObjectExplorer.UIStrings.Content = New String() {"NavBarCollapsedBarText:Servers"}
            Else
                MyShown = (Me.ObjectExplorer.SelectedPanel Is Me.C1PanelObjects)
                If MyShown Then
                    Me.ObjectExplorer.UIStrings.Content = New String() {"NavBarCollapsedBarText:Objects"}
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Repeats the caption choice from the collapse handler, so the collapsed bar always names the
    ''' panel most recently selected.
    ''' </summary>
    Private Sub ObjectExplorer_SelectedPanelChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ObjectExplorer.SelectedPanelChanged
        Dim MyShown As Boolean

        MyShown = (Me.ObjectExplorer.SelectedPanel Is Me.C1PanelUsers)
        If MyShown Then
            Me.ObjectExplorer.UIStrings.Content = New String() {"NavBarCollapsedBarText:Users"}
        Else
            MyShown = (Me.ObjectExplorer.SelectedPanel Is Me.C1PanelServers)
            If MyShown Then
                Me.ObjectExplorer.UIStrings.Content = New String() {"NavBarCollapsedBarText:Servers"}
            Else
                MyShown = (Me.ObjectExplorer.SelectedPanel Is Me.C1PanelObjects)
                If MyShown Then
                    Me.ObjectExplorer.UIStrings.Content = New String() {"NavBarCollapsedBarText:Objects"}
                End If
            End If
        End If
    End Sub


    Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            Return mvarColorSchema
        End Get
        Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
            mvarColorSchema = MyValue

            ' The enum value is converted with CInt and compared with each member. Each case pairs
            ' a ribbon form style with an explorer style, and a value with no case leaves both
            ' styles unchanged.
            Select Case CInt(MyValue)
                Case ColorSchemaEnum.basicBlue
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    Me.ObjectExplorer.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Blue

                Case ColorSchemaEnum.basicBlack
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    Me.ObjectExplorer.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Silver

                Case ColorSchemaEnum.basicGreen
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Custom
                    Me.ObjectExplorer.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Black

                Case ColorSchemaEnum.basicPink
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    Me.ObjectExplorer.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Blue

                Case ColorSchemaEnum.basicBrown
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black
                    Me.ObjectExplorer.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Silver

                Case ColorSchemaEnum.basicSilver
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    Me.ObjectExplorer.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Black

            End Select
        End Set
    End Property

    Private Sub PrepareIcons16()
        Dim thisAssembly As Assembly
        Dim ThisStream As Stream
        Dim ThisIcon As Icon

        ' The list is cleared and its depth and size are set before any image is added, so all
        ' entries are 32-bit 16x16.
        Me.ImageListRepository.Images.Clear()
        Me.ImageListRepository.ColorDepth = ColorDepth.Depth32Bit
        Me.ImageListRepository.ImageSize = New System.Drawing.Size(16, 16)

        ' The network icon is 010's (Cydalio.Win.Connection), which embeds it under this name.
        thisAssembly = GetType(Cydalio.Win.Connection.DialogSelectServer).Assembly

        ' Loads the icon embedded in that other assembly by resource name. Both the stream and the
        ' icon are disposed once it has been added to the list.
        ThisStream = thisAssembly.GetManifestResourceStream("Network.Network.ico")
        Using ThisStream
            ThisIcon = New Icon(ThisStream)
            Using ThisIcon
                AlphaImagelist.AddFromImage(ThisIcon, Me.ImageListRepository)
            End Using
        End Using

        ' The order of these additions fixes the indices: 0 for the network icon, 1 for the New
        ' Usergroup image and 2 for the New User image.
        Me.ImageListRepository.Images.Add(Me.RBNewUsergroup.SmallImage)

        Me.ImageListRepository.Images.Add(Me.RBNewUser.SmallImage)

    End Sub

    Private Sub InitialiseControlState()
        ' Creates the Users source, passing this window, and fills the Users panel with it.
        Me.RepositoryUsersSource = New RepositoryUsersSource(Me)
        Me.RepositoryUsersSource.Dock = DockStyle.Fill
        Me.RepositoryUsersSource.BorderStyle = BorderStyle.None
        Me.C1PanelUsers.Controls.Add(Me.RepositoryUsersSource)
        Me.RepositoryUsersSource.Parent = Me.C1PanelUsers

        ' The Users panel button reuses the New Usergroup button's large and small images.
        Me.C1PanelUsers.Button.Image = Me.RBNewUsergroup.LargeImage
        Me.C1PanelUsers.Button.SmallImage = Me.RBNewUsergroup.SmallImage

        ' The Servers and Objects panels hold the window's server and object explorers.
        Dim MyServerSource As New RepositoryServerSource(Me) With {.Dock = DockStyle.Fill}
        Me.C1PanelServers.Controls.Add(MyServerSource)
        Dim MyObjectsSource As New RepositoryObjectsSource(Me) With {.Dock = DockStyle.Fill}
        Me.C1PanelObjects.Controls.Add(MyObjectsSource)

    End Sub

    ''' <summary>
    ''' Defers building the panel contents until the window is first shown; later Shown events skip
    ''' it.
    ''' </summary>
    Private Sub RepositoryAdminWindow_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim MyShown As Boolean

        MyShown = Me.mvarFirstPass
        If MyShown Then
            Me.mvarFirstPass = False

            InitialiseControlState()

        End If

    End Sub

End Class
End Namespace
