' A dialog that lets the user pick a pivot table style from a tree. The caller supplies the tree's
' icons and the form skin, and InitialiseTableStyles hands the tree to an IPivotTableStyle to
' fill. Clicking or arrowing onto a node stores it and enables Accept only if that node carries a
' Tag. Accept and Cancel set DialogOk and only hide the form, so the caller reads DialogOk and
' SelectedStyle afterwards. Enter, Escape and F1 are routed to the button handlers.
Option Strict On
Option Explicit On

Imports Lormetro.Core
Imports Lormetro.Solutions.Core.EditFacility
Imports Cydalio.Common.Constants
Imports Cydalio.Common
Imports System.Windows.Forms
Imports Cydalio.Common.Forms
Imports Cydalio.Common.Reporting
Imports Cydalio.Common.Classes
Imports Cydalio.Win.OLAP

Public Class DialogSelectPivotStyle

    Private mvarFirstPass As Boolean
    ''' <summary>
    ''' Set true only by Accept; it stays false after Cancel or if the form is hidden some other
    ''' way.
    ''' </summary>
    Private mvarDialogOk As Boolean

    Private mvarCaller As IPowerPanel

    Private mvarSelectedNode As TreeNode

    Public Sub New(ByRef MyCaller As IPowerPanel)

        MyBase.New()

        mvarFirstPass = True

        ''This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        '"Add any initialization after the InitializeComponent() call"
        Try

            ' Any failure here is swallowed, so the designer captions stay in place.
            Me.ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            Me.ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            Me.ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL
            Me.Text = My.Resources.PowerPanels.ELEMENT_SELECT

        Catch ex As Exception

            'Dont crash for a missing resource text

        End Try

        ''Save Caller Object
        mvarCaller = MyCaller

        ' MyCaller must not be Nothing, because its image list and colour schema are read at once.
        Me.tvAvailableMembers.ImageList = mvarCaller.ImageList16
        Me.VisualStyle = PPCommonRoutines.FormSkin(mvarCaller.ColorSchema)

        ' Lets the form see key presses before the focused tree does, so the KeyDown handler below
        ' fires.
        Me.KeyPreview = True

        mvarFirstPass = False

    End Sub


    Public ReadOnly Property DialogOk() As Boolean
        Get
            DialogOk = mvarDialogOk
        End Get
    End Property

    ''' <summary>
    ''' Returns the chosen node's Tag, or Nothing when no node was chosen or the node has no Tag.
    ''' </summary>
    Public ReadOnly Property SelectedStyle As Object
        Get
            If mvarSelectedNode Is Nothing Then
                SelectedStyle = Nothing
            Else
                SelectedStyle = mvarSelectedNode.Tag
            End If
        End Get
    End Property

    Protected Sub OnButtonCancelClick(MySender As Object, e As System.EventArgs) Handles ButtonCancel.Click

        mvarDialogOk = False
        ' Hiding rather than closing keeps the form and its selection alive for the caller to
        ' read.
        Me.Hide()

    End Sub

    Protected Sub OnButtonHelpClick(MySender As Object, e As System.EventArgs) Handles ButtonHelp.Click

    End Sub

    Protected Sub OnButtonOkClick(MySender As Object, e As System.EventArgs) Handles ButtonOK.Click

        mvarDialogOk = True
        Me.Hide()

    End Sub

    Friend Sub InitialiseTableStyles(ByVal MyPivotTable As IPivotTableStyle)

        ' A Nothing style source leaves the tree as it is.
        If MyPivotTable Is Nothing Then

        Else
            MyPivotTable.PrepareTree(Me.tvAvailableMembers)

        End If

    End Sub

    Private Sub DialogPopupCreateFile_KeyDown(ByVal MySender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim MyKey As System.Windows.Forms.Keys

        MyKey = e.KeyCode

        If MyKey = System.Windows.Forms.Keys.Enter Then

            ' Enter accepts only while Accept is enabled, meaning a node with a Tag is selected.
            If Me.ButtonOK.Enabled = True Then

                OnButtonOkClick(Nothing, System.EventArgs.Empty)

            End If

        Else

            If MyKey = System.Windows.Forms.Keys.Escape Then

                OnButtonCancelClick(Nothing, System.EventArgs.Empty)

            Else

                If MyKey = System.Windows.Forms.Keys.F1 Then

                    OnButtonHelpClick(Nothing, System.EventArgs.Empty)

                End If

            End If

        End If

    End Sub

    Private Sub tvAvailableMembers_NodeMouseClick(ByVal MySender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvAvailableMembers.NodeMouseClick

        Me.ButtonOK.Enabled = False
        mvarSelectedNode = Nothing

        Me.tvAvailableMembers.SelectedNode = e.Node

        mvarSelectedNode = e.Node
        ' Clicking a node whose Tag is Nothing, such as a grouping node, leaves Accept disabled.
        Me.ButtonOK.Enabled = (mvarSelectedNode IsNot Nothing AndAlso mvarSelectedNode.Tag IsNot Nothing)

    End Sub

    Private Sub tvAvailableMembers_AfterSelect(ByVal MySender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvAvailableMembers.AfterSelect

        ' Keeps the selection and Accept state in step with keyboard navigation.
        mvarSelectedNode = e.Node
        Me.ButtonOK.Enabled = (mvarSelectedNode IsNot Nothing AndAlso mvarSelectedNode.Tag IsNot Nothing)

    End Sub


End Class
