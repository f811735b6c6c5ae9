' Handles the Edit command from the solution tree's menu, choosing what to do from the object
' stored in the clicked item's Tag. For a data source, it refuses while any open document uses it.
' Otherwise it shows the cube or SQL connection dialog and swaps the edited source into its
' client's collection. It then walks the descendants of the source's tree node so that each
' solution file under it switches to the edited source. For a solution file, it counts report
' panels bound to a data source and applies the panel found, or the one the user picks, through
' SetReportSolutionFromReportPanelType.
Option Strict On

Imports Cydalio.Solutions
Imports C1.Win.C1Excel
Imports C1.Win.C1Report
Imports C1.Win.C1Chart
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.ReportingServices

Partial Public Class SolutionSource
    Inherits System.Windows.Forms.TreeView
    Implements ISuperToolTip
    Implements IColorSchema
    Implements ILicense

#Region " Event handlers "

    ''' <summary>
    ''' Exits silently unless the sender's runtime type is exactly ToolStripMenuItem and its Tag is
    ''' set; a type derived from ToolStripMenuItem fails the GetType Is comparison.
    ''' </summary>
    Private Sub OnMenuEdit(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim mnuEdit As ToolStripMenuItem
        Dim DataObject As DataSource
        Dim Success As Boolean
        Dim Message As String
        Dim RootNode As TreeNode
        Dim SQLNode As TreeNode
        Dim SourceCount As Integer
        Dim ReportSheets As ReportSheetTypes
        Dim MySolution As SolutionFile
        Dim SelectedPanel As ReportPanelType

        If MySender Is Nothing Then Exit Sub
        If MySender.GetType Is GetType(ToolStripMenuItem) = False Then Exit Sub
        mnuEdit = CType(MySender, ToolStripMenuItem)
        If mnuEdit Is Nothing Then Exit Sub
        If mnuEdit.Tag Is Nothing Then Exit Sub

        If mnuEdit.Tag.GetType Is GetType(DataSource) Then
            DataObject = CType(mnuEdit.Tag, DataSource)

            ' The hosting form must implement ISolutionClientObjects, or this CType throws; the
            ' check runs before any dialog so an in-use source is never edited.
            If CType(Me.FindForm(), ISolutionClientObjects).IsDocumentsOpened(DataObject) Then
                Message = String.Empty
                Message &= "One or more of the opened documents uses the selected datasource." & vbCrLf
                Message &= "Please close the opened documents before editing the datasource."
                MessageBox.Show(Message, "Edit Datasource", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Select Case DataObject.Type
                Case "MSOLAP"
                    Using DialogCube As New Cydalio.Win.Connection.DialogCubeConnection(DataObject, Me.Caller.ImageList16, Me.ColorSchema)
                        DialogCube.ShowDialog(Me)
                        ' Success becomes True only when the dialog reports OK and returns a
                        ' source, and from then on DataObject refers to the returned object rather
                        ' than the one from the menu Tag.
                        If DialogCube.DialogOk AndAlso DialogCube.DataSource IsNot Nothing Then
                            Success = True
                            DataObject = DialogCube.DataSource
                        End If
                    End Using

                    If Success Then
                        If DataObject.DataSourceClient IsNot Nothing Then
                            ' The entry is looked up by the edited object's DataSourceID, removed,
                            ' and replaced by the edited instance, so the collection keeps one
                            ' entry for that ID.
                            DataObject.DataSourceClient.DataSources.Remove(DataObject.DataSourceClient.DataSources(DataObject.DataSourceID))
                            DataObject.DataSourceClient.DataSources.Add(DataObject)
                            ' The tree node is found by the upper-cased display name; it is
                            ' collapsed before its descendants are updated.
                            RootNode = CType(GetNode(DataObject.DisplayName.ToUpper), TreeNode)
                            If RootNode IsNot Nothing Then
                                RootNode.Collapse()
                                EditDataSource(RootNode.Nodes, DataObject)
                            End If
                        End If
                    End If
                Case "MSSQL"
                    Using DialogSQL As New Cydalio.Win.Connection.FormSQLConnection(DataObject, Me.Caller.ImageList16, Me.ColorSchema)
                        DialogSQL.ShowDialog(Me)
                        If DialogSQL.DialogOk AndAlso DialogSQL.DataSource IsNot Nothing Then
                            Success = True
                            DataObject = DialogSQL.DataSource
                        End If
                    End Using

                    If Success Then
                        If DataObject.DataSourceClient IsNot Nothing Then
                            DataObject.DataSourceClient.DataSources.Remove(DataObject.DataSourceClient.DataSources(DataObject.DataSourceID))
                            DataObject.DataSourceClient.DataSources.Add(DataObject)
                            ' Same replacement and tree update as the cube branch above, applied
                            ' to the SQL connection result.
                            SQLNode = CType(GetNode(DataObject.DisplayName.ToUpper), TreeNode)
                            If SQLNode IsNot Nothing Then
                                SQLNode.Collapse()
                                EditDataSource(SQLNode.Nodes, DataObject)
                            End If
                        End If
                    End If
                Case "ORACLE"
                Case "OLEDB"
                Case "ODBC"
            End Select

        ElseIf mnuEdit.Tag.GetType Is GetType(SolutionFile) Then
            MySolution = CType(mnuEdit.Tag, SolutionFile)
            ReportSheets = MySolution.ReportSheetTypes

            ' First pass only counts bound panels across every sheet and group; groups whose panel
            ' list is Nothing or empty are skipped in both passes.
            SourceCount = 0
            For Each SheetItem As ReportSheetType In ReportSheets
                For Each GroupItem As ReportGroupType In SheetItem.ReportGroupTypes
                    If GroupItem.ReportPanelTypes Is Nothing = False AndAlso GroupItem.ReportPanelTypes.Count > 0 Then
                        For Each PanelItem As ReportPanelType In GroupItem.ReportPanelTypes
                            If PanelItem.DataSource Is Nothing = False Then SourceCount += 1
                        Next
                    End If
                Next
            Next

            ' With exactly one bound panel it is applied without prompting; with, say, three, the
            ' selection dialog decides; with zero nothing happens.
            If SourceCount = 1 Then
                For Each SheetItem As ReportSheetType In ReportSheets
                    For Each GroupItem As ReportGroupType In SheetItem.ReportGroupTypes
                        If GroupItem.ReportPanelTypes Is Nothing = False AndAlso GroupItem.ReportPanelTypes.Count > 0 Then
                            For Each PanelItem As ReportPanelType In GroupItem.ReportPanelTypes
                                If PanelItem.DataSource Is Nothing = False Then SetReportSolutionFromReportPanelType(PanelItem, MySolution)
                            Next
                        End If
                    Next
                Next
            ElseIf SourceCount > 1 Then
                ' Stays Nothing if the user cancels the selection dialog, in which case the
                ' solution is left unchanged.
                SelectedPanel = Nothing

                Using DialogSelect As New DialogSelectSolutionObject(Me.ColorSchema, Me.Caller.ImageList16, MySolution)
                    DialogSelect.ShowDialog(Me)
                    If DialogSelect.DialogOk Then
                        SelectedPanel = DialogSelect.ReportPanelType
                    End If
                End Using

                If SelectedPanel Is Nothing = False Then SetReportSolutionFromReportPanelType(SelectedPanel, MySolution)
            End If
        End If
    End Sub

#End Region

#Region " Functions "


    ''' <summary>
    ''' Recursive depth-first walk over the given nodes and all their descendants; the node that
    ''' owns MyNodes is not itself checked, only what lies beneath it.
    ''' </summary>
    Private Sub EditDataSource(ByVal MyNodes As TreeNodeCollection, ByVal MyDataSource As DataSource)
        Dim TreeNode As TreeNode
        Dim MySolution As SolutionFile

        For Each TreeNode In MyNodes

            If TreeNode.Tag Is Nothing = False Then
                If TreeNode.Tag.GetType Is GetType(SolutionFile) Then

                    MySolution = CType(TreeNode.Tag, SolutionFile)

                    ' Every SolutionFile found at any depth gets the same edited source, so
                    ' several solutions under one data-source node are all updated.
                    MySolution.ChangeDataSource(MyDataSource)

                End If
            End If

            ' Recurses into child nodes whether or not the current node held a solution file.
            If TreeNode.Nodes.Count > 0 Then EditDataSource(TreeNode.Nodes, MyDataSource)

        Next

    End Sub


#End Region


End Class
