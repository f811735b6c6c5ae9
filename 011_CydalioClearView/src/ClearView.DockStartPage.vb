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

    ''' <summary>
    ''' Writes the levels and nodes as tagged text into the current panel's body. With no levels the
    ''' text stays empty, and the body is not changed.
    ''' </summary>
    Friend Sub Save()
        Dim mvarPath As String
        Dim builder As New StringBuilder(String.Empty)
        Dim preNode As StartPageNode

        If Me.StartPage.Levels.Count > 0 Then

            builder.Append("<Body>")

            ' Type
            builder.Append(Replace("<Type><![CDATA[XXX]]></Type>", "XXX", Me.StartPage.PanelType))

            ' Body is closed before StartPageLevels, so the text has two sibling elements and no
            ' single enclosing root.
            builder.Append("</Body>")

            builder.Append("<StartPageLevels>")

            For Each prelevel As StartPageLevel In Me.StartPage.Levels

                builder.Append("<StartPageLevel>")
                ' Type
                builder.Append(Replace("<Type><![CDATA[XXX]]></Type>", "XXX", prelevel.Type.ToString()))

                ' The StartPageNodes wrapper is always written, so a level with no nodes still
                ' gets an empty element.
                builder.Append("<StartPageNodes>")
                If prelevel.Nodes.Count > 0 Then
                    For Each preNode In prelevel.Nodes

                        builder.Append("<StartPageNode>")

                        ' Type
                        builder.Append(Replace("<Type><![CDATA[XXX]]></Type>", "XXX", preNode.Type.ToString()))
                        ' Caption
                        builder.Append(Replace("<Caption><![CDATA[XXX]]></Caption>", "XXX", preNode.Caption))
                        ' Style
                        builder.Append(Replace("<Style><![CDATA[XXX]]></Style>", "XXX", preNode.Style))

                        ' Tag
                        If preNode.Tag IsNot Nothing Then
                            ' This is an exact type match, so a subclass of SolutionFile is not
                            ' saved. Only its FileName is stored.
                            If preNode.Tag.GetType() Is GetType(SolutionFile) Then
                                builder.Append("<Tag>")
                                builder.Append(Replace("<SolutionFile><![CDATA[XXX]]></SolutionFile>", "XXX", CType(preNode.Tag, SolutionFile).FileName))
                                builder.Append("</Tag>")
                            End If
                        End If

                        builder.Append("</StartPageNode>")
                    Next
                End If

                builder.Append("</StartPageNodes>")
                builder.Append("</StartPageLevel>")

            Next prelevel

            builder.Append("</StartPageLevels>")

        End If

        mvarPath = builder.ToString()

        ' Empty text means there were no levels, so the previous body is kept rather than cleared.
        If Not String.IsNullOrEmpty(mvarPath) Then
            Me.CIVB.CurrentPanel.PanelBody = mvarPath
        End If

    End Sub

#End Region

    ''' <summary>
    ''' The menu strip is created once and reused. Each call builds new items, and assigning a
    ''' WithEvents field moves its Click handler to the new item.
    ''' </summary>
    Private Sub PreparePoupMenu()

        If Me.MenuNodeDynamic Is Nothing Then

            Me.MenuNodeDynamic = New ContextMenuStrip

            Me.MenuNodeDynamic.Font = New Font("Tahoma", 8.0!, FontStyle.Regular, GraphicsUnit.Point)

        End If

        Me.MenuExecute = New ToolStripMenuItem("Execute")
        Me.MenuMoveLeft = New ToolStripMenuItem("Move Left")
        Me.MenuMoveRight = New ToolStripMenuItem("Move Right")
        Me.MenuDelete = New ToolStripMenuItem("Delete")
        Me.MenuRename = New ToolStripMenuItem("Rename")
        Me.MenuProperties = New ToolStripMenuItem("Properties...")
        Me.MenuRefresh = New ToolStripMenuItem("Refresh")

    End Sub

#Region "Event Handler"

    ''' <summary>
    ''' Returns without doing anything when there is no node or tag, the tag is not exactly a
    ''' SolutionFile, or the file no longer exists.
    ''' </summary>
    Private Sub OnMenuExecuteItem(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuExecute.Click
        Dim mvarObject As SolutionFile

        If Me.mvarSelectedNode Is Nothing Then Exit Sub
        If Me.mvarSelectedNode.Tag Is Nothing Then Exit Sub

        If Me.mvarSelectedNode.Tag.GetType() Is GetType(SolutionFile) Then

            mvarObject = CType(mvarSelectedNode.Tag, SolutionFile)

            If Not mvarObject.Exists Then Exit Sub

            ' An already open solution file is not opened a second time.
            If Not Me.CIVB.IsSolutionFileOpened(CType(mvarSelectedNode.Tag, SolutionFile)) Then
                CIVB.ExecuteSolutionFile(CType(mvarSelectedNode.Tag, SolutionFile))
            End If

        End If

    End Sub

#End Region
End Class
