' Builds the start page's context menu items and runs the selected tree node's solution file when
' Execute is clicked. The menu strip is created once and reused, while the items are rebuilt on
' every call. The Execute handler reads the current node from mvarSelectedNode and hands the file
' to the caller's solution source.
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports System.Text
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Input
Imports C1.Win.C1Chart
Imports C1.Win.C1FlexGrid
Imports PowerPanels.Repositories
Imports C1.Win.C1Command
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL
Imports C1.Win.C1Report
Imports Cydalio.Win.OLAP.Source
Imports System.DirectoryServices

Imports C1.Win.C1SuperTooltip
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls.CSharp
Imports C1.C1Excel
Imports Cydalio.DBServer

Partial Public Class DockStartPage
    Inherits C1DockingTabPage
    Implements ISuperToolTip, IColorSchema, ILicense

#Region "Save & Load"


#End Region

    Private Sub PreparePoupMenu()

        ' Only the first call creates the strip and sets its font, so later calls keep that strip.
        If Me.PopupMenu Is Nothing Then

            Me.PopupMenu = New ContextMenuStrip

            Me.PopupMenu.Font = New Font("Tahoma", 8.0!, FontStyle.Regular, GraphicsUnit.Point)

        End If

        ' Each call assigns new item objects, and because the handler below uses Handles,
        ' assigning MenuExecute moves its Click wiring to the new item.
        Me.MenuExecute = New ToolStripMenuItem("Execute")
        Me.MenuMoveLeft = New ToolStripMenuItem("Move Left")
        Me.MenuMoveRight = New ToolStripMenuItem("Move Right")
        Me.MenuDelete = New ToolStripMenuItem("Delete")
        Me.MenuRename = New ToolStripMenuItem("Rename")
        Me.MenuProperties = New ToolStripMenuItem("Properties...")
        Me.MenuRefresh = New ToolStripMenuItem("Refresh")

    End Sub

#Region "Event Handler"

    Private Sub OnMenuExecuteItem(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuExecute.Click
        Dim mvarObject As SolutionFile

        ' No selected node, or a node without a tag, ends the command quietly.
        If Me.mvarSelectedNode Is Nothing Then Exit Sub
        If Me.mvarSelectedNode.Tag Is Nothing Then Exit Sub

        ' This compares exact types, so a tag of a type derived from SolutionFile does not match.
        If Me.mvarSelectedNode.Tag.GetType() Is GetType(SolutionFile) Then

            mvarObject = CType(mvarSelectedNode.Tag, SolutionFile)

            ' A file that reports it cannot be opened is skipped.
            If Not mvarObject.CanOpen Then Exit Sub

            ' A file the caller already has open is not executed again, so repeated clicks do
            ' nothing.
            If Not Me.Caller.IsSolutionFileOpened(CType(mvarSelectedNode.Tag, SolutionFile)) Then
                Me.Caller.SolutionSource.Execute(CType(mvarSelectedNode.Tag, SolutionFile))
            End If

        End If

    End Sub

#End Region
End Class
