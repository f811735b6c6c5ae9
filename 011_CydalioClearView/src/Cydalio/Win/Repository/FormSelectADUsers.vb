' Lets the user pick one enabled Active Directory user of the current domain from a tree and hands
' that user back to the caller. On the first Shown event the form queries LDAP for user objects
' sorted by SAMAccountName. It builds an ADUser for each enabled account that has a given name and
' hangs it under a domain root node, with the ADUser stored in the node's Tag. The tree click and
' select handlers keep mvarSelectedNode and the OK button in step, so only ADUser-tagged nodes can
' be accepted. OK copies that tag into mvarADUser, sets DialogOk and hides the form, so callers
' read ADUser and DialogOk after it returns.
Imports Cydalio.ClearView
Imports C1.Win.C1Ribbon
Imports System.DirectoryServices
Imports Cydalio.Common

Namespace Global.Cydalio.Win.Repository
Public Class FormSelectADUsers
    Implements IColorSchema

    ''' <summary>
    ''' Cleared on the first Shown event, so the directory query in InitialiseUsers runs at most
    ''' once for each instance of the form.
    ''' </summary>
    Private mvarFirstPass As Boolean = True
    ''' <summary>
    ''' Holds the node that OK will accept. The tree handlers set it only to nodes whose Tag is an
    ''' ADUser and otherwise reset it to Nothing.
    ''' </summary>
    Private mvarSelectedNode As TreeNode

    ''' <summary>
    ''' Returned through DialogOk. OK sets it to True only when a user was taken from the selected
    ''' node, and Cancel sets it to False.
    ''' </summary>
    Dim mvarDialogOk As Boolean

    Dim mvarADUser As ADUser

    ''' <summary>
    ''' Bit values of the userAccountControl attribute. IsAccountActive reads only
    ''' UF_ACCOUNTDISABLE. UF_LOCKOUT and UF_ACCOUNT_LOCKOUT share the value 16.
    ''' </summary>
    Enum ADAccountOptions
        UF_TEMP_DUPLICATE_ACCOUNT = 256
        UF_NORMAL_ACCOUNT = 512
        UF_INTERDOMAIN_TRUST_ACCOUNT = 2048
        UF_WORKSTATION_TRUST_ACCOUNT = 4096
        UF_SERVER_TRUST_ACCOUNT = 8192
        UF_DONT_EXPIRE_PASSWD = 65536
        UF_SCRIPT = 1
        UF_ACCOUNTDISABLE = 2
        UF_HOMEDIR_REQUIRED = 8
        UF_LOCKOUT = 16
        UF_PASSWD_NOTREQD = 32
        UF_PASSWD_CANT_CHANGE = 64
        UF_ACCOUNT_LOCKOUT = 16
        UF_ENCRYPTED_TEXT_PASSWORD_ALLOWED = 128
    End Enum


    ''' <summary>
    ''' The image list supplies the tree icons: index 0 is used for the domain root and index 2 for
    ''' each user node.
    ''' </summary>
    Public Sub New(ByVal MyImageList As ImageList, ByVal myColorSchema As Constants.ColorSchemaEnum)

        ' This call is required by the designer.
        InitializeComponent()

        mvarSelectedNode = Nothing

        KeyPreview = True

        ColorSchema = myColorSchema
        ImageList16 = MyImageList

    End Sub


    ''' <summary>
    ''' Maps the application colour schema to and from the ribbon VisualStyle. Setting Default
    ''' stores Office2007Black, so reading the property back afterwards gives Black rather than
    ''' Default. The getter returns Default for any style it does not list.
    ''' </summary>
    Public Property ColorSchema() As Constants.ColorSchemaEnum Implements IColorSchema.ColorSchema

        Get
            Select Case VisualStyle
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    Return Constants.ColorSchemaEnum.Black
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    Return Constants.ColorSchemaEnum.Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    Return Constants.ColorSchemaEnum.Silver
                Case VisualStyle.Office2010Black
                    Return Constants.ColorSchemaEnum.Office2010Black
                Case VisualStyle.Office2010Blue
                    Return Constants.ColorSchemaEnum.Office2010Blue
                Case VisualStyle.Office2010Silver
                    Return Constants.ColorSchemaEnum.Office2010Silver
                Case Else
                    Return Constants.ColorSchemaEnum.Default
            End Select

        End Get

        Set(ByVal MyValue As Constants.ColorSchemaEnum)

            Select Case MyValue

                Case Constants.ColorSchemaEnum.Black
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
                Case Constants.ColorSchemaEnum.Blue
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                Case Constants.ColorSchemaEnum.Default
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
                Case Constants.ColorSchemaEnum.Silver
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                Case Constants.ColorSchemaEnum.Office2010Black
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black
                Case Constants.ColorSchemaEnum.Office2010Blue
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                Case Constants.ColorSchemaEnum.Office2010Silver
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver

            End Select


        End Set

    End Property
    Public ReadOnly Property ADUser As ADUser
        Get
            Return mvarADUser
        End Get
    End Property

    Public ReadOnly Property DialogOk As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property




#Region " Selection handling "

    ''' <summary>
    ''' Only the flag is reset here. mvarADUser keeps whatever an earlier OK stored in it.
    ''' </summary>
    Private Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click

        mvarDialogOk = False
        Hide()

    End Sub

    Private Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonOK.Click

        ' Cleared first so that an incomplete or failed selection never reports a user from an
        ' earlier pass.
        mvarADUser = Nothing

        Try

            ' Each early Return leaves the form visible and DialogOk unchanged, so the user can go
            ' on choosing.
            If mvarSelectedNode Is Nothing Then

                Return

            Else

                If mvarSelectedNode.Tag Is Nothing Then

                    Return

                ElseIf Not mvarSelectedNode.Tag.GetType Is GetType(ADUser) Then

                    Return

                Else

                    mvarADUser = mvarSelectedNode.Tag

                End If


            End If


        Catch ex As Exception

        End Try

        ' With the checks above, this is True only when the selected node's Tag was an ADUser.
        mvarDialogOk = mvarADUser IsNot Nothing
        Me.Hide()

    End Sub

    Private Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonHelp.Click

    End Sub


#End Region

    Private Sub DialogSelectADUsers_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        If Not mvarFirstPass Then Return

        mvarFirstPass = False

        ' Refresh and DoEvents paint the empty form before the LDAP query in InitialiseUsers
        ' blocks the UI thread.
        Refresh()
        Application.DoEvents()
        InitialiseUsers()

    End Sub


    ''' <summary>
    ''' Rebuilds the tree with a single root named after the user's domain. Each enabled account
    ''' with a non-empty given name becomes a child node. The tree update is wrapped in BeginUpdate
    ''' and EndUpdate so the nodes are drawn once at the end.
    ''' </summary>
    Private Sub InitialiseUsers()

        tvCubes.Nodes.Clear()
        tvCubes.SelectedNode = Nothing

        tvCubes.BeginUpdate()
        tvCubes.ImageList = ImageList16

        Dim myRootNode = New TreeNode(Environment.UserDomainName)

        myRootNode.ImageIndex = 0
        myRootNode.SelectedImageIndex = 0

        Dim mySearchResult As SearchResult

        Dim myADUser As ADUser

        Try
            Using myEntry As New DirectoryEntry("LDAP://" & Environment.UserDomainName)
            Using mySearcher As New DirectorySearcher(myEntry)
            mySearcher.Filter = "(objectClass=User)"

            mySearcher.SizeLimit = Int32.MaxValue
            ' Setting a PageSize makes the search paged, so results beyond the server's
            ' per-request limit are still fetched in batches of 1000.
            mySearcher.PageSize = 1000


            ' Sort Options for users
            Dim MySortOption As SortOption

            ' The server sorts the results, so the child nodes appear in SAMAccountName order
            ' rather than by the displayed name.
            MySortOption = New System.DirectoryServices.SortOption("SAMAccountName", System.DirectoryServices.SortDirection.Ascending)
            mySearcher.Sort = MySortOption

            Dim mySearchResultColl As System.DirectoryServices.SearchResultCollection

            mySearchResultColl = mySearcher.FindAll()
            Using mySearchResultColl

            ' Handle No users found
            If mySearchResultColl Is Nothing Then

            ElseIf mySearchResultColl.Count <= 0 Then
            Else

                Dim myUserFolderNode As TreeNode

                ' Loop through each user
                For Each mySearchResult In mySearchResultColl

                    ' Takes the first value of userAccountControl. Any exception in this loop ends
                    ' the listing through the Catch below, and nodes already added stay under the
                    ' root.
                    Dim userAccountControl As Integer = Convert.ToInt32(mySearchResult.Properties("userAccountControl")(0))

                    Dim userActive = IsAccountActive(userAccountControl)

                    If userActive Then

                        myADUser = New ADUser

                        If mySearchResult.Properties.Contains("SAMAccountName") Then
                            myADUser.SAMAccountName = mySearchResult.Properties("SAMAccountName")(0).ToString
                        End If

                        If mySearchResult.Properties.Contains("givenName") Then
                            myADUser.givenName = mySearchResult.Properties("givenName")(0).ToString
                        End If

                        If mySearchResult.Properties.Contains("sn") Then
                            myADUser.sn = mySearchResult.Properties("sn")(0).ToString
                        End If

                        If mySearchResult.Properties.Contains("userPrincipalName") Then
                            myADUser.userPrincipalName = mySearchResult.Properties("userPrincipalName")(0).ToString
                        End If

                        ' if username is not empty
                        If Not String.IsNullOrEmpty(myADUser.givenName) Then

                            ' The label is the given name, a space and the surname. With no sn
                            ' value the label is, for example, "Anna " with a trailing space.
                            myUserFolderNode = New TreeNode(myADUser.givenName & " " & myADUser.sn)
                            myUserFolderNode.ImageIndex = 2
                            myUserFolderNode.SelectedImageIndex = 2

                            ' The ADUser stored in Tag is what the tree handlers test for and what
                            ' OK returns.
                            myUserFolderNode.Tag = myADUser

                            ' Add the Node to the DB TREE
                            myRootNode.Nodes.Add(myUserFolderNode)

                        End If


                    End If
                Next

                myEntry.Close()

            End If
            End Using
            End Using
            End Using
        Catch ex As Exception
            ' The error is shown over this form, and the code below still adds the root, so the
            ' tree is never left empty.
            MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        myRootNode.Expand()

        tvCubes.Nodes.Add(myRootNode)

        tvCubes.EndUpdate()

    End Sub

    ''' <summary>
    ''' Starts from a cleared selection and a disabled OK button. The root node has no Tag, so
    ''' clicking it leaves nothing selected.
    ''' </summary>
    Private Sub tvCubes_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles tvCubes.NodeMouseClick

        ButtonOK.Enabled = False
        tvCubes.SelectedNode = Nothing
        mvarSelectedNode = Nothing

        If e.Node Is Nothing Then
            Return
        End If

        If e.Node.Tag Is Nothing Then
            Return
        End If

        tvCubes.SelectedNode = e.Node
        mvarSelectedNode = e.Node

        ' Enables OK only for nodes carrying an ADUser.
        ButtonOK.Enabled = mvarSelectedNode.Tag.GetType Is GetType(ADUser)

    End Sub

    Private Sub tvCubes_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvCubes.AfterSelect

        ' Covers selection by keyboard as well as by mouse, applying the same ADUser test as the
        ' click handler.
        ButtonOK.Enabled = e.Node IsNot Nothing AndAlso e.Node.Tag IsNot Nothing AndAlso e.Node.Tag.GetType Is GetType(ADUser)
        mvarSelectedNode = If(ButtonOK.Enabled, e.Node, Nothing)

    End Sub



    ''' <summary>
    ''' KeyPreview, set in the constructor, lets the form see these keys before the tree does. Enter
    ''' accepts only when OK is enabled.
    ''' </summary>
    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode

            Case Keys.Enter
                If ButtonOK.Enabled Then OnButtonOkClick(Nothing, EventArgs.Empty)
            Case Keys.Escape
                OnButtonCancelClick(Nothing, EventArgs.Empty)
            Case Keys.F1
                OnButtonHelpClick(Nothing, EventArgs.Empty)
            Case Else
                ' do nothing

        End Select

    End Sub



    ''' <summary>
    ''' Returns True when the UF_ACCOUNTDISABLE bit (value 2) is clear. For example, 512 And 2 gives
    ''' 0, so the account is active, while 514 And 2 gives 2, so it is treated as disabled.
    ''' </summary>
    Public Shared Function IsAccountActive(ByVal userAccountControl As Integer) As Boolean

        Dim Active As Boolean

        Dim userAccountControlFlags = userAccountControl

        Dim flag = Convert.ToInt32(ADAccountOptions.UF_ACCOUNTDISABLE)

        Dim flagExists As Integer = userAccountControlFlags And flag

        Dim isFlagInControl As Boolean = flagExists > 0

        If isFlagInControl Then
            Active = False
            Return Active
        End If

        Active = True
        Return Active

    End Function


End Class
End Namespace
