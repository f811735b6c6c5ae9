Partial Public Class DockStartPage
    Inherits C1.Win.C1Command.C1DockingTabPage
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ILicense

#Region " Work Place "

    '********************************************************************************
    'Name:			MoveUpDown
    'Summary:       Move the node up or down one position
    '********************************************************************************
    Private Sub MoveUpDown(ByVal MoveUp As Boolean, ByVal MyNode As Cydalio.Win.Controls.StartPageNode)
        ' Variables
        Dim CheckNode As Cydalio.Win.Controls.StartPageNode
        ' Index is read before the node is removed. For A,B,C,D with B at Index 1, moving down
        ' removes B to leave A,C,D and inserts at 2, giving A,C,B,D. Moving up inserts at 0,
        ' giving B,A,C,D.
        Dim CheckIndex As Integer
        ' Determine if we have a Node
        If MyNode Is Nothing Then Exit Sub
        ' Determine if the Node belongs to a Level
        If MyNode.Level Is Nothing Then Exit Sub
        ' Determine if the Level holds any Nodes
        If MyNode.Level.Nodes.Count = 0 Then Exit Sub
        ' Get the Index
        CheckIndex = MyNode.Index
        ' Copy the Node
        CheckNode = CType(MyNode.Clone(), Cydalio.Win.Controls.StartPageNode)
        ' The removal and insertion go through the clone's Level, not the original's, so the clone
        ' must still carry the Level.
        If CheckNode Is Nothing Then Exit Sub
        If CheckNode.Level Is Nothing Then Exit Sub
        If CheckNode.Level.Nodes.Count = 0 Then Exit Sub
        ' Remove the current Node
        CheckNode.Level.Nodes.Remove(MyNode)
        ' Determine which direction to move
        If MoveUp Then
            ' Move Up
            CheckNode.Level.Nodes.Insert(CheckIndex - 1, CheckNode)
        Else
            ' Move Down
            CheckNode.Level.Nodes.Insert(CheckIndex + 1, CheckNode)
        End If
        ' Refresh the Start Page
        Me.StartPage.RefreshLayout(True)
        ' Save Change
        Me.SaveWorkplace()
    End Sub

    '********************************************************************************
    'Name:			AdjustNodeIndex
    'Summary:       Adjust the Node Index
    '********************************************************************************
    Private Sub AdjustNodeIndex(ByRef MySenderNode As Cydalio.Win.Controls.StartPageNode)
        Try
            ' Determine if we have a Level
            Dim NullNode As Boolean = MySenderNode.Level Is Nothing
            ' A node without a Level is left unchanged.
            If Not NullNode Then
                ' Increment Count
                Dim NodeCount As Integer = 0
                For NodeIndex As Integer = 0 To MySenderNode.Level.Nodes.Count - 1
                    ' Each node's Index is set to its list position, 0 to Count - 1. A node that
                    ' is not a StartPageNode throws, and the empty Catch stops the renumbering
                    ' partway, keeping the numbers already set.
                    CType(MySenderNode.Level.Nodes(NodeIndex), Cydalio.Win.Controls.StartPageNode).Index = NodeCount
                    NodeCount += 1
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    '********************************************************************************
    'Name:			AddReportGroup
    'Summary:       Build Report Group Node
    '********************************************************************************
    Friend Function AddReportGroup(Optional ByVal MySave As Boolean = True) As Cydalio.Win.Controls.StartPageNode
        ' New Level
        Dim MyLevel As Cydalio.Win.Controls.StartPageLevel
        ' New Node
        Dim MyNode As Cydalio.Win.Controls.StartPageNode
        ' Last Level
        Dim LastLevel As Cydalio.Win.Controls.StartPageLevel
        ' Remember Primary Node
        Dim PrimaryNode As Cydalio.Win.Controls.StartPageNode = Nothing
        ' Determine if we copy the Primary Node
        Dim UsePrimary As Boolean = False
        ' Determine if we have a Start Page
        If Me.StartPage Is Nothing Then Return Nothing
        ' Every check returns Nothing before any level is added, so a failed call leaves the
        ' layout untouched.
        If Me.StartPage.Levels Is Nothing Then Return Nothing
        If Me.StartPage.Levels.Count <= 0 Then Return Nothing
        ' Determine if the Work Place is ready
        If Me.Repository Is Nothing Then Return Nothing
        If Me.Connection Is Nothing Then Return Nothing
        If Me.ReportSource Is Nothing Then Return Nothing
        If Me.ReportViewer Is Nothing Then Return Nothing
        If Me.ColorSchema Is Nothing Then Return Nothing
        ' Determine if we have a Primary Node
        If Not Me.StartPage.Levels(Me.StartPage.Levels.Count - 1) Is Nothing Then
            LastLevel = CType(Me.StartPage.Levels(Me.StartPage.Levels.Count - 1), Cydalio.Win.Controls.StartPageLevel)
            ' Only the last level is examined. Its style is copied only when it is a Group level
            ' whose first node is also a Group node; otherwise the default style is used.
            If LastLevel.LevelType = Cydalio.Win.Controls.SPLevelTypeEnum.Group AndAlso Not LastLevel.Nodes Is Nothing AndAlso LastLevel.Nodes.Count > 0 Then
                PrimaryNode = CType(LastLevel.Nodes(0), Cydalio.Win.Controls.StartPageNode)
                UsePrimary = PrimaryNode.NodeType = Cydalio.Win.Controls.SPNodeTypeEnum.Group
            End If
        End If
        ' Both branches add one new Group level holding one Group node. They differ only in style
        ' source and caption.
        If UsePrimary Then
            ' Create new level
            MyLevel = New Cydalio.Win.Controls.StartPageLevel
            MyLevel.Visible = True
            ' Set Type
            MyLevel.LevelType = Cydalio.Win.Controls.SPLevelTypeEnum.Group
            ' Add Level
            Me.StartPage.Levels.Add(MyLevel)
            ' Add Node to Level
            MyNode = New Cydalio.Win.Controls.StartPageNode
            ' The node joins the level before its properties are set.
            MyLevel.Nodes.Add(MyNode)
            ' Take Style from Primary Node
            MyNode.BackColor = PrimaryNode.BackColor
            MyNode.BackColor2 = PrimaryNode.BackColor2
            MyNode.ForeColor = PrimaryNode.ForeColor
            MyNode.AllowFocus = True
            MyNode.ShowBorder = PrimaryNode.ShowBorder
            MyNode.Caption = "Reports"
            MyNode.Font = PrimaryNode.Font
            MyNode.BorderColor = PrimaryNode.BorderColor
            MyNode.GradientMode = PrimaryNode.GradientMode
            ' Assign Images
            MyNode.Image = Nothing
            MyNode.ImageList = Me.Solution.ImageList
            MyNode.ImagePosition = Cydalio.Win.Controls.ImagePosition.Auto
            ' Set to add option
            MyNode.Index = -1
            MyNode.ColumnSpan = 3
            MyNode.Width = 0
            MyNode.NodeType = Cydalio.Win.Controls.SPNodeTypeEnum.Group
            MyNode.Report = Nothing
            MyNode.Tag = ""
            MyNode.Height = 0
            MyNode.Report = Nothing
            ' Refresh Work Place
            Me.RefreshWorkplace()
            ' Save Change
            If MySave Then
                ' With MySave False the new group is shown but not saved, and the caller must save
                ' the workplace.
                Me.SaveWorkplace()
            End If
        Else
            ' Create new level
            MyLevel = New Cydalio.Win.Controls.StartPageLevel
            MyLevel.Visible = True
            ' Set Type
            MyLevel.LevelType = Cydalio.Win.Controls.SPLevelTypeEnum.Group
            ' Add Level
            Me.StartPage.Levels.Add(MyLevel)
            ' Add Node to Level
            MyNode = New Cydalio.Win.Controls.StartPageNode
            MyLevel.Nodes.Add(MyNode)
            ' Default Style
            MyNode.BackColor = System.Drawing.SystemColors.Window
            MyNode.BackColor2 = System.Drawing.SystemColors.Control
            MyNode.ForeColor = System.Drawing.SystemColors.ControlText
            MyNode.AllowFocus = True
            MyNode.ShowBorder = True
            MyNode.Caption = "Report Group"
            ' A new Font is created on every call.
            MyNode.Font = New System.Drawing.Font("Tahoma", 8.0F, System.Drawing.FontStyle.Bold)
            MyNode.BorderColor = System.Drawing.SystemColors.ControlDark
            MyNode.GradientMode = Cydalio.Win.Controls.SuperLinearGradientMode.Vertical
            ' Assign Images
            MyNode.Image = Nothing
            MyNode.ImageList = Me.Solution.ImageList
            MyNode.ImagePosition = Cydalio.Win.Controls.ImagePosition.Auto
            ' Set to add option
            MyNode.Index = -1
            MyNode.ColumnSpan = 3
            MyNode.Width = 0
            MyNode.NodeType = Cydalio.Win.Controls.SPNodeTypeEnum.Group
            MyNode.Report = Nothing
            MyNode.Tag = ""
            MyNode.Height = 0
            MyNode.Report = Nothing
            ' Refresh Work Place
            Me.RefreshWorkplace()
            ' Save Change
            If MySave Then
                Me.SaveWorkplace()
            End If
        End If
        ' Return Node
        Return MyNode
    End Function

    '********************************************************************************
    'Name:			GetReportNode
    'Summary:       Retrieve Report Node
    '********************************************************************************
    Friend Function GetReportNode(ByVal MyStartPageNode As System.Xml.XmlNode) As Cydalio.Win.Controls.StartPageNode
        ' Any exception returns Nothing rather than a partly built node.
        Try
            ' Data Node
            Dim MyNode As New Cydalio.Win.Controls.StartPageNode
            Dim ReportNode As System.Xml.XmlNode = Nothing
            ' Node Style
            MyNode.NodeType = Cydalio.Win.Controls.SPNodeTypeEnum.Data
            ' Add Data Nodes
            ReportNode = MyStartPageNode.SelectSingleNode("Caption")
            ' Caption and Style keep their defaults when the element is absent or has no value.
            If Not ReportNode Is Nothing AndAlso Cydalio.Common.Utils.HasValue(ReportNode.InnerText) Then MyNode.Caption = ReportNode.InnerText
            ReportNode = MyStartPageNode.SelectSingleNode("Style")
            If Not ReportNode Is Nothing AndAlso Cydalio.Common.Utils.HasValue(ReportNode.InnerText) Then MyNode.Style = ReportNode.InnerText
            ReportNode = MyStartPageNode.SelectSingleNode("Tag")
            ' Child elements are matched against the class name of SolutionFile, compared
            ' case-sensitively, so renaming that class stops saved XML from matching. With several
            ' matching children, each match overwrites Report, and a later miss leaves the earlier
            ' report in place.
            If Not ReportNode Is Nothing AndAlso ReportNode.ChildNodes.Count > 0 Then
                ' Build Data Nodes
                For Each ChildNode As System.Xml.XmlNode In ReportNode.ChildNodes
                    ' Determine if we have a Solution File
                    If String.Equals(ChildNode.Name, GetType(Cydalio.Solutions.SolutionFile).Name) Then
                        If Cydalio.Common.Utils.HasValue(ChildNode.InnerText) Then
                            ' Reset the Report Solution
                            Me.Solution.Source.ReportSolutionFile = Nothing
                            ' The lookup result is read back from ReportSolutionFile, which was
                            ' cleared first so that a file found by an earlier call is not taken
                            ' as this one's match.
                            CType(Me.Solution.Source, SolutionSource).FindSolutionFileNode(ChildNode.InnerText, Nothing)
                            ' Determine if we have a Report Solution
                            If Not Me.Solution.Source.ReportSolutionFile Is Nothing Then
                                ' Set the Node
                                MyNode.Report = Me.Solution.Source.ReportSolutionFile.Report.Definition
                            End If
                        End If
                    End If
                Next
            End If
            ' Return Node
            Return MyNode
        Catch ex As Exception
        End Try
        ' Return Nothing
        Return Nothing
    End Function

#End Region

End Class
