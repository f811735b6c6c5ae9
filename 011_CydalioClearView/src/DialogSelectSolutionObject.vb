' Shows a solution file's report panel types in a tree and lets the user accept one of them. The
' constructor localises the captions, fills the tree, applies the skin and then sets the OK button
' state. Single clicks, double clicks and key presses all go through mvarSelectedNode and
' UpdateButtonStatus, so OK is enabled only while the remembered node's Tag is a ReportPanelType.
' Accept and cancel only hide the form and record the outcome in mvarDialogOk, so the caller can
' still read DialogOk and ReportPanelType afterwards.
#Region " Imports "

Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.OlapServer
Imports PowerPanels.Repositories
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports C1.Win.C1Ribbon
Imports System.ComponentModel

#End Region

Partial Public Class DialogSelectSolutionObject
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Class Level Declarations "

    ''' <summary>
    ''' Starts True and is set to False as the last step of construction.
    ''' </summary>
    Private mvarFirstPass As Boolean = True
    ''' <summary>
    ''' Defaults to False, so closing the form any way other than the OK path reports False through
    ''' DialogOk.
    ''' </summary>
    Private mvarDialogOk As Boolean
    ''' <summary>
    ''' The node from the last click or double click, or Nothing when that node had no Tag.
    ''' </summary>
    Private mvarSelectedNode As TreeNode

#End Region

#Region " Constructor "

    ''' <summary>
    ''' MyImageList supplies the images at indexes 9 and 36, which are used for the root node and
    ''' the panel nodes.
    ''' </summary>
    Public Sub New( _
           ByVal MyValue As Common.Constants.ColorSchemaEnum, _
           ByVal MyImageList As ImageList, _
           ByVal MySolutionFile As SolutionFile)

      MyBase.New()

      'This call is required by the Windows Form Designer.
      InitializeComponent()

      'Add any initialization after the InitializeComponent() call.
      Try

        ' A failure reading any resource string is swallowed, and the remaining captions keep
        ' their designer text.
        ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
        ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
        ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL
        Me.Text = My.Resources.PowerPanels.ELEMENT_SELECT

      Catch ex As Exception

      End Try

      ' The tree is filled before the skin is applied and before the button state is first
      ' computed.
      Call InitialiseSolutionFileObjects(MyImageList, MySolutionFile)

      Me.VisualStyle = FormSkin(MyValue)

      ' Lets the form's KeyDown handler see Enter, Escape and F1 before the focused control does.
      Me.KeyPreview = True

      mvarFirstPass = False

      ' mvarSelectedNode is still Nothing here, so OK always starts disabled.
      UpdateButtonStatus()

    End Sub

#End Region

#Region " Populate Tree View "

    '
    ' Add the objects to the tree view
    '
    Private Sub InitialiseSolutionFileObjects( _
                        ByVal MyImageList As ImageList, _
                        ByVal MySolutionFile As SolutionFile)

      With tvSolutionObjects

        .ImageList = MyImageList

        ' Repainting is suspended while nodes are added. EndUpdate sits outside the Try, so it
        ' still runs when population fails.
        .BeginUpdate()

        Const TreeViewImageModule As Integer = 9

        Dim myBaseNode As System.Windows.Forms.TreeNode
        Dim myReportSheetTypes As ReportSheetTypes
        Dim myReportSheetType As ReportSheetType
        Dim myReportGroupType As ReportGroupType

        ' Any exception stops population silently, and nodes added before the failure stay in the
        ' tree.
        Try

          '
          ' Now add the solutionFile as base node
          '
          myBaseNode = _
            New System.Windows.Forms.TreeNode( _
                MySolutionFile.Name, _
                TreeViewImageModule, _
                TreeViewImageModule)

          ' The root node gets no Tag, so selecting it can never enable OK.
          .Nodes.Add(myBaseNode)

          '
          ' Add ReportSheetTypes to the Solution
          '
          myReportSheetTypes = MySolutionFile.ReportSheetTypes

          ' Sheet types and group types get no nodes of their own. Every panel is added directly
          ' under the root.
          For Each myReportSheetType In myReportSheetTypes

            For Each myReportGroupType In myReportSheetType.ReportGroupTypes

              ' Groups whose panel collection is Nothing or empty are skipped.
              If Not myReportGroupType.ReportPanelTypes Is Nothing _
                  AndAlso myReportGroupType.ReportPanelTypes.Count > 0 Then

                Dim myReportPanelType As ReportPanelType

                For Each myReportPanelType In myReportGroupType.ReportPanelTypes

                  Dim Extension As String

                  Const TreeViewImageView As Integer = 36

                  ' Panels without a Tag are left out of the tree entirely.
                  If Not myReportPanelType.Tag Is Nothing Then

                    ' Reset for each panel. A suffix is added only when the Tag's exact type is
                    ' ReportPanel and its FileType is one of the five listed cases; for example, a
                    ' panel with Text "Sales" and an MdxGraph file type is shown as "Sales (MDX
                    ' Graph)".
                    Extension = String.Empty

                    If myReportPanelType.Tag.GetType Is GetType(ReportPanel) Then

                      Select Case CType(myReportPanelType.Tag, ReportPanel).FileType

                        Case QueryTypeEnum.DaxQuery
                          Extension = " (DAX Query)"

                        Case QueryTypeEnum.MdxGraph
                          Extension = " (MDX Graph)"

                        Case QueryTypeEnum.MdxQuery
                          Extension = " (MDX Query)"

                        Case QueryTypeEnum.RankStabilityQuery
                          Extension = " (Rank Trend Analysis)"

                        Case QueryTypeEnum.MSSQLQuery
                          Extension = " (SQL Query)"

                      End Select

                    End If

                    Dim myChildNode As System.Windows.Forms.TreeNode = _
                      New System.Windows.Forms.TreeNode( _
                          myReportPanelType.Text & Extension, _
                          TreeViewImageView, _
                          TreeViewImageView)

                    ' The node holds the ReportPanelType itself, which is what UpdateButtonStatus
                    ' and the ReportPanelType property test for.
                    myChildNode.Tag = myReportPanelType

                    myBaseNode.Nodes.Add(myChildNode)

                  End If

                Next

              End If

            Next

          Next

        Catch myException As Exception

        End Try

        ' Every panel is visible at once, because all of them hang directly off the root.
        .ExpandAll()

        .EndUpdate()

      End With

    End Sub

#End Region

#Region " Button Handlers - On Ok, Cancel, Help "

    ''' <summary>
    ''' Reached from the Cancel button or from Escape in the KeyDown handler.
    ''' </summary>
    Protected Sub OnButtonCancelClick( _
                    ByVal MySender As Object, _
                    ByVal e As System.EventArgs) Handles ButtonCancel.Click

      '
      ' Indicate that the dialog was cancelled
      '
      mvarDialogOk = False
      '
      ' Hide the control
      '
      Me.Hide()

    End Sub

    Protected Sub OnButtonHelpClick( _
                        ByVal MySender As Object, _
                        ByVal e As System.EventArgs) Handles ButtonHelp.Click
    End Sub

    Protected Sub OnButtonOkClick( _
                    ByVal MySender As Object, _
                    ByVal e As System.EventArgs) Handles ButtonOK.Click

      '
      ' Indicate that the dialog was ok
      '
      mvarDialogOk = True
      '
      ' Hide the control
      '
      Me.Hide()

    End Sub

#End Region

#Region " ReportPanelType Property "

    '
    ' If the procedure has selected a report - retrieve the report object
    '
    Public ReadOnly Property ReportPanelType() As ReportPanelType
        Get

            ' Uses the same exact-type test as UpdateButtonStatus, so the result is non-Nothing
            ' exactly when OK was enabled for the remembered node.
            Dim myReportPanelType As ReportPanelType
            '
            ' If a ReportType is selected... then the output is not valid...
            '
            If mvarSelectedNode Is Nothing OrElse _
                mvarSelectedNode.Tag Is Nothing OrElse _
                Not mvarSelectedNode.Tag.GetType Is GetType(ReportPanelType) Then

                myReportPanelType = Nothing

            Else

                myReportPanelType = CType(mvarSelectedNode.Tag, ReportPanelType)

            End If
            '
            ' Return object
            '
            Return myReportPanelType

        End Get
    End Property

#End Region

#Region " TreeView Selection "

    '
    ' Update the currently selected node...
    '
    Private Sub tvLocation_NodeMouseClick( _
                    ByVal MySender As Object, _
                    ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvSolutionObjects.NodeMouseClick

      ' Cleared first, so clicking an untagged node such as the root forgets the earlier choice
      ' and disables OK.
      mvarSelectedNode = Nothing

      If Not e.Node.Tag Is Nothing Then
        tvSolutionObjects.SelectedNode = e.Node
        mvarSelectedNode = CType(e.Node, TreeNode)
      End If

      Call UpdateButtonStatus()

    End Sub

#End Region

#Region " TreeView Double Click "

    '
    ' Select the node and close the dialog if the selection is valid
    '
    Private Sub tvSolutionObjects_NodeMouseDoubleClick( _
                    ByVal MySender As Object, _
                    ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvSolutionObjects.NodeMouseDoubleClick

      ' Selection works the same way as for a single click. The dialog then accepts only when that
      ' selection enabled OK.
      mvarSelectedNode = Nothing

      If Not e.Node.Tag Is Nothing Then

        tvSolutionObjects.SelectedNode = e.Node
        mvarSelectedNode = CType(e.Node, TreeNode)

      End If

      Call UpdateButtonStatus()

      If ButtonOK.Enabled Then

        ' Records acceptance and hides the form in the same way as OnButtonOkClick.
        mvarDialogOk = True
        Me.Hide()

      End If

    End Sub

#End Region

#Region " DialogOk "

    Public Overridable ReadOnly Property DialogOk() As Boolean
        Get
            DialogOk = mvarDialogOk
        End Get
    End Property

#End Region

#Region " Update Button Status "

    Private Sub UpdateButtonStatus()

        ' Disabled first, so each early exit below leaves OK off.
        ButtonOK.Enabled = False

        '
        ' If nothing has been selected then keep the ok button disabled
        '
        If mvarSelectedNode Is Nothing Then
            Exit Sub
        End If

        If mvarSelectedNode.Tag Is Nothing Then
            Exit Sub
        End If
        '
        ' Only a report panel type can be accepted
        '
        If Not mvarSelectedNode.Tag.GetType Is GetType(ReportPanelType) Then
            Exit Sub
        End If

        ' Reached only when the Tag's runtime type is exactly ReportPanelType; a derived type does
        ' not qualify.
        ButtonOK.Enabled = True

    End Sub

#End Region

#Region " Key Press / Key Down "

    Private Sub DialogPopupCreateFile_KeyDown( _
                            ByVal sender As Object, _
                            ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim mvarKey As Keys = e.KeyCode

        ' Enter accepts only while OK is enabled, so pressing it with the root or nothing selected
        ' does nothing.
        If mvarKey = Keys.Enter Then
            '
            ' If the file type selected.... or the file is null then
            ' do not exit
            '
            If ButtonOK.Enabled = False Then
                Exit Sub
            End If
            '
            ' Cool - the user wants to force close
            '
            Call OnButtonOkClick(Nothing, EventArgs.Empty)
            ' Each branch exits after handling its key, so only one of Enter, Escape or F1 is
            ' acted on per key press.
            Exit Sub

        End If
        '
        ' Cancel
        '
        If mvarKey = Keys.Escape Then

            ' Escape cancels whatever the selection is.
            Call OnButtonCancelClick(Nothing, EventArgs.Empty)
            Exit Sub

        End If
        '
        ' Help
        '
        If mvarKey = Keys.F1 Then

            Call OnButtonHelpClick(Nothing, EventArgs.Empty)
            Exit Sub

        End If

    End Sub

#End Region

End Class
