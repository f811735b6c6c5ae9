' Handles context-menu commands for the solution tree and builds an OLAP parser builder through
' two dialogs. The clicked ToolStripMenuItem's Tag holds the solution object the command acts on.
' Rename switches the tree's label editing on and opens the editor on the selected node.
' Properties reads the tagged file from disk and shows its details. GetParserBuilder picks a
' solution and opens a data source picker. If a cube with dimensions is chosen, it opens the MDX
' designer and returns its builder. Each dialog is disposed before the next step runs.
Imports C1.C1Excel
Imports C1.Win.C1Command
Imports C1.Win.C1Report
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win
Imports Cydalio.Win.Connection
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Common.Constants
Imports Cydalio.OleDB
Imports Cydalio.ClearView.Designers
Imports Cydalio.ClearView.Designers.Grid
Imports Cydalio.ClearView.Designers.Chart
Imports Cydalio.ClearView.Designers.Report
Imports Cydalio.ClearView.Editors
Imports Cydalio.Solutions
Imports Cydalio.OleDB.Repositories
Imports Cydalio.Win.MSDAX.Source
Imports SolutionDS
Imports Cydalio.Common
Imports Cydalio.Win.MSSQL.Source
Imports Cydalio.SqlParser
Imports Cydalio.OlapParser
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Designer.DataDesigner

Imports Cydalio.DbParser
Imports Cydalio.Solutions.Repositories


Partial Public Class SolutionSource
    Inherits TreeView
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ILicense

#Region " Properties "

#End Region


#Region " Menu Events "
    ''' <summary>
    ''' Only data sources, folders and files become renamable; any other tag leaves the tree
    ''' refusing label edits.
    ''' </summary>
    Private Sub OnMenuRename(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim ToolStripMenuItem As ToolStripMenuItem
        Dim TypeComparison As Boolean

        If MySender Is Nothing Then
            Exit Sub
        End If

        ' GetType Is requires the exact ToolStripMenuItem type, so a subclass of it exits here.
        If Not MySender.GetType Is GetType(System.Windows.Forms.ToolStripMenuItem) Then
            Exit Sub
        End If

        ToolStripMenuItem = CType(MySender, System.Windows.Forms.ToolStripMenuItem)

        If ToolStripMenuItem Is Nothing Then
            Exit Sub
        End If

        If ToolStripMenuItem.Tag Is Nothing Then
            Exit Sub
        End If

        ' TypeComparison is fixed at True, so each branch below is simply an exact match on the
        ' Tag's type; derived types fall through to the Else branch.
        TypeComparison = True

        If TypeComparison = (ToolStripMenuItem.Tag.GetType Is GetType(Cydalio.Solutions.DataSource)) Then

            ' LabelEdit has to be True before BeginEdit, because TreeNode.BeginEdit throws when
            ' the tree does not allow label editing.
            Me.LabelEdit = True
            ' Checking IsEditing keeps a second rename click from restarting an edit that is
            ' already open.
            If Not Me.SelectedNode.IsEditing Then
                Me.SelectedNode.BeginEdit()
            End If

        ElseIf TypeComparison = (ToolStripMenuItem.Tag.GetType Is GetType(Cydalio.Solutions.SolutionFolder)) Then

            Me.LabelEdit = True
            If Not Me.SelectedNode.IsEditing Then
                Me.SelectedNode.BeginEdit()
            End If

        ElseIf TypeComparison = (ToolStripMenuItem.Tag.GetType Is GetType(Cydalio.Solutions.SolutionFile)) Then

            Me.LabelEdit = True
            If Not Me.SelectedNode.IsEditing Then
                Me.SelectedNode.BeginEdit()
            End If

        Else

            ' Turning LabelEdit off here also withdraws edit permission that an earlier rename may
            ' have granted.
            Me.LabelEdit = False

        End If

    End Sub

    ''' <summary>
    ''' Shows the report file's name, location, size and last change, as the Report Servers
    ''' explorer's Properties shows a server's.
    ''' </summary>
    Private Sub OnMenuProperties(ByVal MySender As Object, ByVal e As System.EventArgs)
        ' TypeOf, unlike the exact checks in OnMenuRename, also accepts types derived from
        ' SolutionFile.
        If Not TypeOf MySender Is ToolStripMenuItem OrElse Not TypeOf CType(MySender, ToolStripMenuItem).Tag Is Cydalio.Solutions.SolutionFile Then Exit Sub
        Dim MyFile As Cydalio.Solutions.SolutionFile = CType(CType(MySender, ToolStripMenuItem).Tag, Cydalio.Solutions.SolutionFile)
        ' The size and last-write time are taken from the file on disk at FullName, not from the
        ' solution object.
        Dim MyInfo As New IO.FileInfo(MyFile.FullName)
        ' N0 adds group separators and no decimals, so a length of 1234567 shows as "1,234,567
        ' bytes" under an English culture.
        MessageBox.Show("Name: " & MyFile.Name & Environment.NewLine & "Location: " & MyFile.Location & Environment.NewLine &
                        "Size: " & MyInfo.Length.ToString("N0") & " bytes" & Environment.NewLine & "Last change: " & MyInfo.LastWriteTime.ToString(),
                        My.Resources.PowerPanels.ELEMENT_PROPERTIES, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

#End Region


#Region " Menu, Toolbar, Button Events "


    ''' <summary>
    ''' Returns Nothing at every gate: no client or solutions, no solution or data source client,
    ''' picker cancelled, no cube or dimensions, no caller, or designer cancelled.
    ''' </summary>
    Friend Function GetParserBuilder() As Cydalio.OlapParser.ParserBuilder
        Dim IBaseDocument As Cydalio.Win.OLAP.Source.IBaseDocument
        Dim DataSource As Cydalio.Solutions.DataSource
        Dim Solution As Cydalio.Solutions.Solution
        Dim DialogueSelectDataSource As Cydalio.Win.Connection.DialogSelectDataSource
        Dim OlapCube As Cydalio.Connectors.Olap.Cube
        Dim CurrentPowerPanel As IPowerPanel
        Dim OlapSourceBuilder As Cydalio.OlapParser.ParserBuilder
        Dim PowerMDXDesigner As PowerMDXDesigner

        If Me.SolutionClient Is Nothing Then
            Return Nothing
        End If

        If Me.SolutionClient.Solutions.Count = 0 Then
            Return Nothing
        End If

        Solution = Nothing

        ' The current document's solution takes priority. Without a document or solution, the
        ' first loaded solution is used.
        IBaseDocument = Me.Caller.CurrentDocument

        '<summary>
        '-Only if this workbook contains the solution document
        '</summary>
        If IBaseDocument IsNot Nothing AndAlso IBaseDocument.CurrentSolution IsNot Nothing Then
            Solution = IBaseDocument.CurrentSolution
        End If

        If Solution Is Nothing Then
            Solution = Me.SolutionClient.Solutions(0)
        End If

        If Solution Is Nothing Then
            Return Nothing
        End If

        If Solution.DataSourceClient Is Nothing Then
            Return Nothing
        End If

        DataSource = Nothing

        ' The picker lists the chosen solution's data sources with the "MSOLAP" argument, and the
        ' license is set before it is shown.
        DialogueSelectDataSource = New Cydalio.Win.Connection.DialogSelectDataSource(Solution.DataSourceClient, Me.Caller.ImageList16, "MSOLAP", Me.ColorSchema, Me)
        Try
            DialogueSelectDataSource.License = Me.License
            DialogueSelectDataSource.ShowDialog(Me)

            ' Both conditions are needed, since a confirmed dialog may still have no data source
            ' selected.
            If DialogueSelectDataSource.DialogOk AndAlso DialogueSelectDataSource.DataSource IsNot Nothing Then
                DataSource = DialogueSelectDataSource.DataSource
            End If
        Finally
            ' Disposing in Finally releases the picker even if ShowDialog throws.
            If DialogueSelectDataSource IsNot Nothing Then
                DialogueSelectDataSource.Dispose()
            End If
        End Try

        If DataSource Is Nothing Then
            Return Nothing
        End If

        '<summary>
        '-Set the datasource to root cube
        '-If datasource is set to root cube then check the cubes
        '</summary>
        OlapCube = DataSource.Cube

        ' A missing cube, or one whose dimension list is null or empty, stops here before the
        ' designer is ever opened.
        If OlapCube Is Nothing Then
            Return Nothing
        End If

        If OlapCube.Dimensions Is Nothing Then
            Return Nothing
        End If

        If OlapCube.Dimensions.Count <= 0 Then
            Return Nothing
        End If

        CurrentPowerPanel = Me.Caller

        If CurrentPowerPanel Is Nothing Then
            Return Nothing
        End If

        OlapSourceBuilder = Nothing

        ' The designer receives the calling panel and the selected data source, so it works
        ' against that data source's cube.
        PowerMDXDesigner = New PowerMDXDesigner(CurrentPowerPanel, DataSource)
        Try
            PowerMDXDesigner.ShowDialog(Me)

            If PowerMDXDesigner.DialogOk Then
                ' The designer's ParserBuilder is read only after OK; cancelling leaves
                ' OlapSourceBuilder as Nothing.
                OlapSourceBuilder = CType(PowerMDXDesigner.ParserBuilder, Cydalio.OlapParser.ParserBuilder)
            End If
        Finally
            If PowerMDXDesigner IsNot Nothing Then
                PowerMDXDesigner.Dispose()
            End If
        End Try

        If OlapSourceBuilder Is Nothing Then
            Return Nothing
        End If


        ' A non-Nothing result always means the user confirmed both dialogs.
        Return OlapSourceBuilder

    End Function

#End Region


End Class
