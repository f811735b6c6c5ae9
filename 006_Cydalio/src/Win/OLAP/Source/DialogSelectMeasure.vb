' Shows a dialog that lists the measures of one OLAP cube in a tree and hands back what the user
' picked. Initialize builds the tree from the cube's first measure dimension: AddMeasureGroups
' adds a node per measure group, AddMeasureDisplayFolders nests display-folder nodes with their
' measures, and AddMeasures adds the remaining measures, with each node tagged with the object it
' shows. Clicking a Measure or PivotMeasure node stores it and enables OK. OK gathers the checked
' nodes into ParserObjects, while AfterCheck keeps a ",|"-joined name list in Mdx. The caller
' constructs the form, calls Initialize, shows it, and after it is hidden reads DialogOk together
' with Measure, PivotMeasure or ParserObjects.
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Olap.Data

Imports Cydalio.Connectors.Olap

Namespace Win.OLAP.Source
Public Class DialogSelectMeasure
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema

    ''' <summary>
    ''' Set only by the PivotData constructor. AddMeasures reads it to pre-check measures already in
    ''' the pivot. It stays Nothing when the dialog is built from a bare Cube.
    ''' </summary>
    Private mvarPivotData As PivotData
    ''' <summary>
    ''' True while Initialize builds the tree, so AfterCheck ignores Checked changes made during the
    ''' build, and False afterwards. The Cube constructor leaves it at its default False.
    ''' </summary>
    Private mvarFirstPass As Boolean
    ''' <summary>
    ''' Holds the unique names or pivot-measure names of checked nodes joined by ",|" and is rebuilt
    ''' by AfterCheck. For example, checked measures A and B give "A,|B".
    ''' </summary>
    Private mvarMdx As String
    ''' <summary>
    ''' Records whether mvarMdx was non-empty at the last AfterCheck, and is copied into
    ''' ButtonOK.Enabled.
    ''' </summary>
    Private mvarIsNodeChecked As Boolean
    ''' <summary>
    ''' Created on the first read of ParserObjects and refilled on each OK.
    ''' </summary>
    Private mvarParserObjects As OlapParser.ParserObjects
    ''' <summary>
    ''' The last clicked node whose Tag is a Measure or PivotMeasure, or Nothing. Measure and
    ''' PivotMeasure read their result from its Tag.
    ''' </summary>
    Private mvarSelectedNode As TreeNode
    Private mvarCube As Cube
    ''' <summary>
    ''' Set to True by OK and to False by Cancel, and False until either runs.
    ''' </summary>
    Private mvarDialogOk As Boolean

    ''' <summary>
    ''' Builds the dialog over a bare cube. Without pivot data no measure starts checked, and
    ''' mvarMdx and mvarFirstPass keep their defaults.
    ''' </summary>
    Public Sub New(ByVal MyCube As Cube, ByVal myColorSchema As ColorSchemaEnum)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Try
            ' The Try leaves the designer captions in place if a resource lookup throws. A failure
            ' on an earlier button also skips the captions after it.
            Me.ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            Me.ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            Me.ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL
        Catch ex As Exception
        End Try
        Me.mvarSelectedNode = Nothing
        ' Check boxes stay hidden, but Checked flags can still be set in code, as AddMeasures
        ' does.
        Me.tvAvailableMembers.CheckBoxes = False
        Me.mvarCube = MyCube
        ' KeyPreview lets OnFormKeyDown see Enter and Escape before the focused control does.
        Me.KeyPreview = True
        ' Set last, because the setter colors tvAvailableMembers and MainMenu, which
        ' InitializeComponent must already have created.
        Me.ColorSchema = myColorSchema
    End Sub

    ''' <summary>
    ''' Builds the dialog for an existing pivot. MyPivotData must not be Nothing, since its Cube is
    ''' read below, and its PivotMeasures decide which measure nodes AddMeasures pre-checks.
    ''' </summary>
    Public Sub New(ByRef MyPivotData As PivotData, ByVal myColorSchema As ColorSchemaEnum)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try
            Me.ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            Me.ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            Me.ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL
        Catch ex As Exception
        End Try
        Me.mvarPivotData = MyPivotData
        ' These start values make Mdx read empty and keep AfterCheck silent until Initialize
        ' finishes.
        Me.mvarMdx = String.Empty
        Me.mvarIsNodeChecked = False
        Me.mvarFirstPass = True
        Me.tvAvailableMembers.CheckBoxes = False
        Me.mvarSelectedNode = Nothing
        Me.mvarCube = MyPivotData.Cube
        Me.KeyPreview = True
        Me.ColorSchema = myColorSchema

    End Sub

#Region "Properties"

    ''' <summary>
    ''' The getter maps the form's VisualStyle back to a ColorSchemaEnum and falls back to
    ''' Office2007Blue for any style not listed. The setter applies the ribbon style, the menu color
    ''' and the tree colors.
    ''' </summary>
    Public Property ColorSchema() As ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            Dim currentSchema As ColorSchemaEnum

            Select Case Me.VisualStyle
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Black
                    currentSchema = ColorSchemaEnum.Office2010Black
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    currentSchema = ColorSchemaEnum.Office2007Black
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    currentSchema = ColorSchemaEnum.Office2010Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    currentSchema = ColorSchemaEnum.Office2007Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                    currentSchema = ColorSchemaEnum.Office2010Silver
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    currentSchema = ColorSchemaEnum.Office2007Silver
                Case Else
                    currentSchema = ColorSchemaEnum.Office2007Blue
            End Select
            Return currentSchema
        End Get
        Set(ByVal MyValue As ColorSchemaEnum)
            ' A value that matches no Case leaves VisualStyle and MainMenu unchanged.
            Select Case MyValue
                Case ColorSchemaEnum.Office2010Black
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black
                    Me.MainMenu.BackColor = SkinColorConstants.BackColor_Black2010
                Case ColorSchemaEnum.Office2010Blue
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    Me.MainMenu.BackColor = SkinColorConstants.BackColor_Blue2007
                Case ColorSchemaEnum.Office2010Silver
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                    Me.MainMenu.BackColor = SkinColorConstants.BackColor_Silver2007
                Case ColorSchemaEnum.Office2007Black
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    Me.MainMenu.BackColor = SkinColorConstants.BackColor_Black2007
                Case ColorSchemaEnum.Office2007Blue
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    Me.MainMenu.BackColor = SkinColorConstants.BackColor_Blue2007
                Case ColorSchemaEnum.Office2007Silver
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    Me.MainMenu.BackColor = SkinColorConstants.BackColor_Silver2007
            End Select

            ' Tree colors are set in a separate pass. Both Black schemes use a fixed gray
            ' background of 128,128,128 rather than a skin constant.
            Select Case MyValue
                Case ColorSchemaEnum.Office2010Black
                    Me.tvAvailableMembers.BackColor = Color.FromArgb(128, 128, 128)
                    Me.tvAvailableMembers.ForeColor = SkinColorConstants.Black_Control_ForeColor
                Case ColorSchemaEnum.Office2010Blue
                    Me.tvAvailableMembers.ForeColor = SkinColorConstants.Blue_Control_ForeColor
                    Me.tvAvailableMembers.BackColor = SkinColorConstants.BackColor_Blue2010
                Case ColorSchemaEnum.Office2010Silver
                    Me.tvAvailableMembers.ForeColor = SkinColorConstants.Silver_Control_ForeColor
                    Me.tvAvailableMembers.BackColor = SkinColorConstants.BackColor_Silver2010
                Case ColorSchemaEnum.Office2007Black
                    Me.tvAvailableMembers.BackColor = Color.FromArgb(128, 128, 128)
                    Me.tvAvailableMembers.ForeColor = SkinColorConstants.Black_Control_ForeColor
                Case ColorSchemaEnum.Office2007Blue
                    Me.tvAvailableMembers.BackColor = SkinColorConstants.BackColor_Blue2007
                    Me.tvAvailableMembers.ForeColor = SkinColorConstants.Blue_Control_ForeColor
                Case ColorSchemaEnum.Office2007Silver
                    Me.tvAvailableMembers.ForeColor = SkinColorConstants.Silver_Control_ForeColor
                    Me.tvAvailableMembers.BackColor = SkinColorConstants.BackColor_Silver2007
            End Select

        End Set
    End Property
    ''' <summary>
    ''' Mdx
    ''' </summary>
    Public ReadOnly Property Mdx() As String
        Get
            Dim methodReturnValue As String = Nothing
            ' Turns Nothing into String.Empty, because the Cube constructor never assigns mvarMdx.
            If System.String.IsNullOrEmpty(Me.mvarMdx) Then
                methodReturnValue = String.Empty
            Else
                methodReturnValue = Me.mvarMdx
            End If
            Return methodReturnValue
        End Get
    End Property
    Public ReadOnly Property PivotData() As PivotData
        Get
            Return Me.mvarPivotData
        End Get
    End Property
    Public ReadOnly Property ParserObjects() As OlapParser.ParserObjects
        Get
            ' Created lazily, so the property never returns Nothing and OnButtonOkClick can call
            ' Clear without a check.
            If Me.mvarParserObjects Is Nothing Then
                Me.mvarParserObjects = New OlapParser.ParserObjects
            End If
            Return Me.mvarParserObjects
        End Get
    End Property
    ''' <summary>
    ''' Returns the selected node's Tag only when its runtime type is exactly Measure. A subclass or
    ''' any other tag gives Nothing.
    ''' </summary>
    Public ReadOnly Property Measure() As Connectors.Olap.Measure
        Get
            If Me.mvarSelectedNode Is Nothing Then
                Return Nothing
            ElseIf Me.mvarSelectedNode.Tag Is Nothing Then
                Return Nothing
            ElseIf Not Me.mvarSelectedNode.Tag.GetType Is GetType(Connectors.Olap.Measure) Then
                Return Nothing
            Else
                Return CType(Me.mvarSelectedNode.Tag, Connectors.Olap.Measure)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Follows the same rule as Measure but for PivotMeasure, so for a given selection at most one
    ''' of the two is non-Nothing.
    ''' </summary>
    Public ReadOnly Property PivotMeasure() As PivotMeasure
        Get
            If Me.mvarSelectedNode Is Nothing Then
                Return Nothing
            ElseIf Me.mvarSelectedNode.Tag Is Nothing Then
                Return Nothing
            ElseIf Not Me.mvarSelectedNode.Tag.GetType Is GetType(PivotMeasure) Then
                Return Nothing
            Else
                Return CType(Me.mvarSelectedNode.Tag, PivotMeasure)
            End If
        End Get
    End Property
    ''' <summary>
    ''' DialogOk
    ''' </summary>
    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return Me.mvarDialogOk
        End Get
    End Property
#End Region

#Region "Event Handlers"
    ''' <summary>
    ''' OnButtonOkClick
    ''' </summary>
    Protected Sub OnButtonOkClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        ' Clearing first makes ParserObjects reflect only this OK press, not earlier ones.
        Me.ParserObjects.Clear()
        If Me.tvAvailableMembers.GetNodeCount(False) > 0 Then
            ' Walks the whole tree and adds a ParserObject for each checked Measure or
            ' PivotMeasure node.
            Me.PrepareSelectedMembers(Me.tvAvailableMembers.Nodes)
        End If
        ' Hide keeps the form and its fields alive, so DialogOk, Measure and ParserObjects can
        ' still be read afterwards.
        Me.Hide()
        Me.mvarDialogOk = True

    End Sub
    ''' <summary>
    ''' OnButtonCancelClick
    ''' </summary>
    Protected Sub OnButtonCancelClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click

        Me.Hide()
        Me.mvarDialogOk = False

    End Sub
    ''' <summary>
    ''' OnFormKeyDown
    ''' </summary>
    Private Sub OnFormKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter goes through OK only while OK is enabled, that is, after a measure node
                ' was clicked or a check left a name in mvarMdx.
                If Me.ButtonOK.Enabled Then
                    Call Me.OnButtonOkClick(Nothing, System.EventArgs.Empty)
                End If
            Case Keys.Escape
                ' Escape cancels whatever the state of the buttons.
                Call Me.OnButtonCancelClick(Nothing, System.EventArgs.Empty)
        End Select

    End Sub

#End Region


#Region "Private Methods"

    ''' <summary>
    ''' Expects ParentNode to be tagged with a MeasureGroup that has display folders, and otherwise
    ''' returns without adding nodes. Each folder becomes a child node tagged with its
    ''' MeasureDisplayFolder, and the measures whose DisplayFolder matches are placed under it.
    ''' </summary>
    Private Sub AddMeasureDisplayFolders(ByVal ParentNode As TreeNode)

        Dim searchFor As String
        Dim myNode, measureNode As TreeNode
        Dim myMeasureDisplayFolder As MeasureDisplayFolder
        Dim myMeasures As Measures
        Dim myMeasure As Connectors.Olap.Measure
        Dim myMeasureGroup As MeasureGroup
        Dim searchIn() As String
        Dim text As String
        Dim folderPath As String
        Dim folderNode As TreeNode
        Dim searchNode As TreeNode
        Dim nodeText As String
        Dim nodeName As String
        Dim nameParts() As String
        Dim cloneObject As Object
        Dim cloneNode As TreeNode

        searchFor = String.Empty

        If ParentNode.Tag Is Nothing Then
            Exit Sub
        ElseIf Not ParentNode.Tag.GetType Is GetType(MeasureGroup) Then
            Exit Sub
        End If

        myMeasureGroup = CType(ParentNode.Tag, MeasureGroup)

        If myMeasureGroup.MeasureDisplayFolders Is Nothing Then
            Exit Sub
        ElseIf myMeasureGroup.MeasureDisplayFolders.Count <= 0 Then
            Exit Sub
        End If

        ' The cube's default measure gets " ( Default )" appended to its caption. When the cube
        ' has no default measure, searchFor stays empty and nothing is marked.
        If myMeasureGroup.Level.Cube IsNot Nothing AndAlso myMeasureGroup.Level.Cube.DefaultMeasure IsNot Nothing Then
            searchFor = myMeasureGroup.Level.Cube.DefaultMeasure.UniqueName
        End If

        For Each myMeasureDisplayFolder In myMeasureGroup.MeasureDisplayFolders

            myNode = New TreeNode(myMeasureDisplayFolder.Name, 9, 9)

            ' A nested folder name is split on backslashes. The first part renames the top node
            ' and each later part becomes a child of the one before. For "Finance\Costs" the text
            ' becomes "Finance\Costs\" and the parts are "Finance", "Costs" and "". The node then
            ' reads "Finance", a "Costs" child is added, and measures with DisplayFolder
            ' "Finance\Costs" go under that child.
            If myMeasureDisplayFolder.Name.Contains("\") Then
                Try
                    text = myMeasureDisplayFolder.Name & "\"
                    folderPath = ""
                    searchIn = text.Split("\"c)
                    If searchIn Is Nothing Then
                    ElseIf searchIn.Length < 1 Then
                    Else
                        folderNode = Nothing
                        searchNode = Nothing
                        folderPath = searchIn(searchIn.GetLowerBound(0))
                        If folderPath <> "" Then
                            folderPath = folderPath.Replace("\", "")
                            If folderPath <> "" Then myNode.Text = folderPath
                        End If
                        ' folderPath collects the parts seen so far, so each level only gathers
                        ' measures whose DisplayFolder equals its full path. Measures filed under
                        ' the first part alone are not attached in this branch.
                        For i As Integer = searchIn.GetLowerBound(0) + 1 To searchIn.GetUpperBound(0)
                            ' Empty parts, such as the one from the appended trailing backslash or
                            ' from a doubled backslash, are skipped and add no level.
                            If searchIn(i) <> "" Then
                                searchIn(i) = searchIn(i).Replace("\", "")
                                If searchIn(i) <> "" Then
                                    folderNode = New TreeNode(searchIn(i), 9, 9)
                                    If searchNode Is Nothing Then
                                        myNode.Nodes.Add(folderNode)
                                    Else
                                        searchNode.Nodes.Add(folderNode)
                                    End If
                                    If folderPath <> "" Then folderPath = folderPath & "\"
                                    folderPath = folderPath & searchIn(i)
                                    If myMeasureGroup.Measures(False) IsNot Nothing AndAlso myMeasureGroup.Measures(False).Count > 0 Then
                                        myMeasures = CType(myMeasureGroup.Measures(False), Measures)
                                        For Each myMeasure In myMeasures
                                            If myMeasure.DisplayFolder IsNot Nothing AndAlso myMeasure.DisplayFolder.Equals(folderPath) Then
                                                ' Measures with an empty Expression get image index
                                                ' 77 and the others get 78.
                                                If myMeasure.Expression = "" Then
                                                    measureNode = New TreeNode(myMeasure.Caption, 77, 77)
                                                Else
                                                    measureNode = New TreeNode(myMeasure.Caption, 78, 78)
                                                End If
                                                If searchFor <> String.Empty AndAlso myMeasure.UniqueName.Equals(searchFor) Then
                                                    measureNode.Text = measureNode.Text & " ( Default )"
                                                End If
                                                measureNode.Tag = myMeasure
                                                folderNode.Nodes.Add(measureNode)
                                            End If
                                        Next
                                    End If
                                    ' The next non-empty part nests under this node.
                                    searchNode = folderNode
                                End If
                            End If
                        Next
                    End If
                Catch ex As Exception
                    ' Passed on, so Initialize reports a failed load once.
                    Throw
                End Try
            Else

                ' A folder name without a backslash holds the measures whose DisplayFolder equals
                ' it exactly.
                If myMeasureGroup.Measures(False) IsNot Nothing AndAlso myMeasureGroup.Measures(False).Count > 0 Then
                    myMeasures = CType(myMeasureGroup.Measures(False), Measures)
                    For Each myMeasure In myMeasures
                        If myMeasure.DisplayFolder IsNot Nothing AndAlso myMeasure.DisplayFolder.Equals(myMeasureDisplayFolder.Name) Then
                            If myMeasure.Expression = "" Then
                                measureNode = New TreeNode(myMeasure.Caption, 77, 77)
                            Else
                                measureNode = New TreeNode(myMeasure.Caption, 78, 78)
                            End If
                            If searchFor <> String.Empty AndAlso myMeasure.UniqueName.Equals(searchFor) Then
                                measureNode.Text = measureNode.Text & " ( Default )"
                            End If
                            measureNode.Tag = myMeasure
                            myNode.Nodes.Add(measureNode)
                        End If
                    Next
                End If

            End If

            ' The folder node is tagged with the MeasureDisplayFolder. The checked-node walks and
            ' the click handler act only on Measure or PivotMeasure tags, so they ignore it.
            myNode.Tag = myMeasureDisplayFolder

            ParentNode.Nodes.Add(myNode)

        Next

        ' This second pass runs over the folder nodes just added, where a name holding semicolons
        ' stands for several folders. For "A;B" the node is renamed "A" and a TreeNode clone, with
        ' its child nodes and tag, is appended as "B". Errors here are swallowed, which leaves the
        ' nodes as they were at the point of failure.
        If ParentNode.Nodes.Count > 0 Then
            For Each myNode In ParentNode.Nodes
                If myNode.Text.Contains(";") Then
                    Try
                        nodeText = myNode.Text & ";"
                        nodeName = ""
                        nameParts = nodeText.Split(";"c)
                        If nameParts Is Nothing Then
                        ElseIf nameParts.Length < 1 Then
                        Else
                            nodeName = nameParts(nameParts.GetLowerBound(0))
                            If nodeName <> "" Then
                                nodeName = nodeName.Replace(";", "")
                                If nodeName <> "" Then myNode.Text = nodeName
                            End If
                            For j As Integer = nameParts.GetLowerBound(0) + 1 To nameParts.GetUpperBound(0)
                                If nameParts(j) <> "" Then
                                    nameParts(j) = nameParts(j).Replace(";", "")
                                    If nameParts(j) <> "" Then
                                        cloneObject = Nothing
                                        cloneObject = myNode.Clone()
                                        If cloneObject IsNot Nothing AndAlso cloneObject.GetType Is GetType(TreeNode) Then
                                            cloneNode = CType(cloneObject, TreeNode)
                                            cloneNode.Text = nameParts(j)
                                            ParentNode.Nodes.Add(cloneNode)
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    Catch ex As Exception
                    End Try
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' For a measure dimension, adds a node for each server measure group and each user measure
    ''' group of every level in the first hierarchy. Each node is tagged with its MeasureGroup and
    ''' filled by the helpers below.
    ''' </summary>
    Private Sub AddMeasureGroups(ByVal ParentNode As TreeNode)

        Dim myDimension As Dimension
        Dim myLevels As Levels
        Dim myMeasureGroup As MeasureGroup
        Dim myMeasureGroups As MeasureGroups
        Dim measureGroupNode As TreeNode

        ' A Tag that is not a Dimension fails here; Initialize reports the exception.
        myDimension = CType(ParentNode.Tag, Dimension)

        If myDimension.IsMeasureDimension Then

            myLevels = CType(myDimension.Hierarchies(0).Levels, Levels)

            If Not myLevels Is Nothing AndAlso myLevels.Count > 0 Then
                For Each myLevel As Level In myLevels
                    myMeasureGroups = CType(myLevel.ServerMeasureGroups, MeasureGroups)
                    If Not myMeasureGroups Is Nothing AndAlso myMeasureGroups.Count > 0 Then
                        For Each myMeasureGroup In myMeasureGroups
                            measureGroupNode = New TreeNode(myMeasureGroup.Name, 79, 79)
                            measureGroupNode.Tag = myMeasureGroup
                            ParentNode.Nodes.Add(measureGroupNode)
                            ' Display folders are built only when the server type is known. They
                            ' are built before AddMeasures, which then lists only the measures
                            ' that sit outside any folder.
                            If Me.mvarCube.Server.ServerType <> OlapServerType.Unknown Then
                                If myMeasureGroup.MeasureDisplayFolders IsNot Nothing AndAlso myMeasureGroup.MeasureDisplayFolders.Count > 0 Then
                                    Me.AddMeasureDisplayFolders(measureGroupNode)
                                End If
                                Me.AddMeasures(measureGroupNode)
                            Else
                                Me.AddMeasures(measureGroupNode)
                            End If
                        Next
                    End If
                    ' User measure groups never get display-folder nodes, and all their measures
                    ' are listed flat.
                    myMeasureGroups = CType(myLevel.UserMeasureGroups(False), MeasureGroups)
                    If Not myMeasureGroups Is Nothing AndAlso myMeasureGroups.Count > 0 Then
                        For Each myMeasureGroup In myMeasureGroups
                            measureGroupNode = New TreeNode(myMeasureGroup.Name, 79, 79)
                            measureGroupNode.Tag = myMeasureGroup
                            ParentNode.Nodes.Add(measureGroupNode)
                            Me.AddMeasures(measureGroupNode)
                        Next
                    End If
                Next
            End If

        End If

    End Sub

    ''' <summary>
    ''' Fills a node tagged with a MeasureGroup with one child per measure, each tagged with its
    ''' Measure. A group with no measures adds nothing.
    ''' </summary>
    Private Sub AddMeasures(ByVal ParentNode As TreeNode)

        Dim searchFor As String
        Dim myMeasureGroup As MeasureGroup
        Dim myMeasures As Measures
        Dim myMeasure As Connectors.Olap.Measure
        Dim MeasureNode As TreeNode

        searchFor = ""

        myMeasureGroup = CType(ParentNode.Tag, MeasureGroup)

        If myMeasureGroup.Level.Cube IsNot Nothing AndAlso myMeasureGroup.Level.Cube.DefaultMeasure IsNot Nothing Then
            searchFor = myMeasureGroup.Level.Cube.DefaultMeasure.UniqueName
        End If

        If Not (myMeasureGroup.Measures(False) IsNot Nothing AndAlso myMeasureGroup.Measures(False).Count > 0) Then
            Exit Sub
        End If

        ' When folder nodes were built for this group, MeasuresNoDisplayFolder keeps a measure
        ' from appearing both in its folder and directly under the group. In every other case the
        ' full list is used.
        If Me.mvarCube.Server.ServerType <> OlapServerType.Unknown Then
            If myMeasureGroup.MeasureDisplayFolders IsNot Nothing Then
                If myMeasureGroup.MeasureDisplayFolders.Count > 0 Then
                    myMeasures = CType(myMeasureGroup.MeasuresNoDisplayFolder, Measures)
                Else
                    myMeasures = CType(myMeasureGroup.Measures(False), Measures)
                End If
            Else
                myMeasures = CType(myMeasureGroup.Measures(False), Measures)
            End If
        Else
            myMeasures = CType(myMeasureGroup.Measures(False), Measures)
        End If

        For Each myMeasure In myMeasures

            If myMeasure.Expression = "" Then
                MeasureNode = New TreeNode(myMeasure.Caption, 77, 77)
            Else
                MeasureNode = New TreeNode(myMeasure.Caption, 78, 78)
            End If

            If searchFor <> "" AndAlso myMeasure.UniqueName.Equals(searchFor) Then
                With MeasureNode
                    .Text = .Text & " ( Default )"
                End With
            End If

            ' A measure already present in the pivot, looked up by UniqueName, starts checked.
            ' This happens only when the dialog was built from PivotData.
            If Me.PivotData IsNot Nothing AndAlso Me.PivotData.PivotMeasures.Count > 0 Then
                If Me.PivotData.PivotMeasures(myMeasure.UniqueName) IsNot Nothing Then
                    MeasureNode.Checked = True
                End If
            End If

            MeasureNode.Tag = myMeasure

            ParentNode.Nodes.Add(MeasureNode)

        Next

    End Sub

    ''' <summary>
    ''' A depth-first walk that appends to mvarMdx, so the caller must reset mvarMdx first. Names
    ''' follow tree order, with each parent before its children.
    ''' </summary>
    Private Sub CheckNodeSelected(ByVal MyNodes As TreeNodeCollection)

        Dim myNode As TreeNode
        Dim isDummy As Boolean

        For Each myNode In MyNodes
            If myNode.Checked AndAlso myNode.Tag IsNot Nothing Then
                If myNode.Tag.GetType Is GetType(Connectors.Olap.Measure) Then
                    If Me.mvarMdx <> String.Empty Then
                        Me.mvarMdx = Me.mvarMdx & ",|"
                    End If
                    Me.mvarMdx = Me.mvarMdx & CType(myNode.Tag, Connectors.Olap.Measure).UniqueName
                ElseIf myNode.Tag.GetType Is GetType(PivotMeasure) Then
                    If Me.mvarMdx <> String.Empty Then
                        Me.mvarMdx = Me.mvarMdx & ",|"
                    End If
                    Me.mvarMdx = Me.mvarMdx & CType(myNode.Tag, PivotMeasure).Name
                End If
            End If
            If myNode.GetNodeCount(False) > 0 Then
                ' A node whose only child is the "_node_Dummy_" placeholder is not descended into.
                isDummy = myNode.GetNodeCount(False) = 1 AndAlso myNode.Nodes.Item(0).Text = "_node_Dummy_"
                If Not isDummy Then
                    CheckNodeSelected(myNode.Nodes)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Uses the same depth-first walk and placeholder rule as CheckNodeSelected, but adds a
    ''' ParserObject for each checked Measure or PivotMeasure node instead of a name.
    ''' </summary>
    Private Sub PrepareSelectedMembers(ByVal MyNodes As TreeNodeCollection)

        Dim myNode As TreeNode
        Dim isDummy As Boolean

        For Each myNode In MyNodes
            If myNode.Checked AndAlso myNode.Tag IsNot Nothing Then
                If myNode.Tag.GetType Is GetType(Connectors.Olap.Measure) Then
                    Me.ParserObjects.Add(New OlapParser.ParserObject(CType(myNode.Tag, Connectors.Olap.Measure)))
                ElseIf myNode.Tag.GetType Is GetType(PivotMeasure) Then
                    Me.ParserObjects.Add(New OlapParser.ParserObject(CType(myNode.Tag, PivotMeasure)))
                End If
            End If
            If myNode.GetNodeCount(False) > 0 Then
                isDummy = myNode.GetNodeCount(False) = 1 AndAlso myNode.Nodes.Item(0).Text = "_node_Dummy_"
                If Not isDummy Then
                    PrepareSelectedMembers(myNode.Nodes)
                End If
            End If
        Next

    End Sub

    Private Sub tvAvailableMembers_AfterCheck(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles tvAvailableMembers.AfterCheck

        ' Skips the rebuild while Initialize is filling the tree.
        If Me.mvarFirstPass Then
            Exit Sub
        End If

        ' OK starts disabled and is enabled again only if at least one Measure or PivotMeasure
        ' node is checked, judged by a non-empty mvarMdx.
        Me.mvarIsNodeChecked = False
        Me.ButtonOK.Enabled = Me.mvarIsNodeChecked

        If Me.tvAvailableMembers.GetNodeCount(False) > 0 Then
            Me.mvarMdx = String.Empty
            Me.CheckNodeSelected(Me.tvAvailableMembers.Nodes)
            Me.mvarIsNodeChecked = Not String.IsNullOrEmpty(Me.mvarMdx)
        End If

        Me.ButtonOK.Enabled = Me.mvarIsNodeChecked

    End Sub

#End Region

    ''' <summary>
    ''' Rebuilds the tree from scratch. With no cube or no dimensions it returns and leaves the tree
    ''' as it was. When MyPivotMeasures is given and non-empty, a "Measures in Grid" node lists them
    ''' with PivotMeasure tags.
    ''' </summary>
    Public Sub Initialize(Optional ByVal MyPivotMeasures As PivotMeasures = Nothing)

        Dim tmpNode, testNode As TreeNode
        Dim measureDim As Dimension
        Dim myPivotMeasure As PivotMeasure

        If Me.mvarCube Is Nothing Then
            Exit Sub
        ElseIf Me.mvarCube.Dimensions Is Nothing Then
            Exit Sub
        ElseIf Me.mvarCube.Dimensions.Count <= 0 Then
            Exit Sub
        End If

        ' BeginUpdate stops redrawing while nodes are added. The EndUpdate below runs even after a
        ' caught failure, because the Catch does not leave the method.
        Me.tvAvailableMembers.BeginUpdate()
        Me.tvAvailableMembers.Nodes.Clear()
        Me.tvAvailableMembers.ImageList = Me.ImageList16
        ' Raised to True here so that any AfterCheck fired during the build is ignored.
        Me.mvarFirstPass = True

        Try
            '  Add Measures
            For Each measureDim In Me.mvarCube.Dimensions
                ' Only the first measure dimension is used, and Exit For ends the loop after it.
                If measureDim.IsMeasureDimension Then
                    tmpNode = New TreeNode(measureDim.Name, 77, 77)
                    tmpNode.Tag = measureDim
                    Me.AddMeasureGroups(tmpNode)
                    Me.tvAvailableMembers.Nodes.Add(tmpNode)
                    If Not MyPivotMeasures Is Nothing AndAlso MyPivotMeasures.Count > 0 Then
                        tmpNode = New TreeNode("Measures in Grid", 77, 77)
                        For Each myPivotMeasure In MyPivotMeasures
                            testNode = New TreeNode(myPivotMeasure.Caption, 77, 77)
                            testNode.Tag = myPivotMeasure
                            tmpNode.Nodes.Add(testNode)
                        Next
                        tmpNode.Expand()
                        Me.tvAvailableMembers.Nodes.Add(tmpNode)
                    End If
                    Exit For
                End If
            Next
        Catch ex As Exception
            ' Any failure while building, including the exception passed on by
            ' AddMeasureDisplayFolders, is shown once. Nodes added to the tree before the failure
            ' stay.
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Me.tvAvailableMembers.EndUpdate()
        ' From here on, AfterCheck recomputes mvarMdx on every change to a check.
        Me.mvarFirstPass = False

    End Sub

    ''' <summary>
    ''' Each click first disables OK and clears the selection, so clicking a folder, a group or an
    ''' untagged node leaves nothing selected.
    ''' </summary>
    Private Sub tvAvailableMembers_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvAvailableMembers.NodeMouseClick

        Me.ButtonOK.Enabled = False
        Me.mvarSelectedNode = Nothing

        If e.Node Is Nothing Then
            Exit Sub
        ElseIf e.Node.Tag Is Nothing Then
            Exit Sub
        End If

        Me.tvAvailableMembers.SelectedNode = e.Node

        Select Case True
            ' The type tests are exact: only a Measure or PivotMeasure tag becomes the selection
            ' and enables OK.
            Case e.Node.Tag.GetType Is GetType(Connectors.Olap.Measure), e.Node.Tag.GetType Is GetType(PivotMeasure)
                Me.mvarSelectedNode = e.Node
                Me.ButtonOK.Enabled = True
        End Select

    End Sub

End Class
End Namespace
