' Shows a modal picker that lists every solution of a solution client as a root tree node, with
' that solution's data sources as children, optionally filtered to one data source type. Clicking
' a node records it as the current selection and turns the OK and New buttons on or off by the
' exact type of the node's Tag, so only a data source can be accepted and only a solution can
' receive a new one. OK and Cancel hide the form rather than close it, so the caller reads
' DialogOk, DataSource and Solution after ShowDialog returns. The New buttons open a connection
' dialog for the selected solution and rebuild the whole tree when it returns a data source.
Imports Cydalio.Solutions

Public Class DialogSelectAllDataSource
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Common.IColorSchema, Common.ISuperToolTip

#Region "Private Fields"
    ''' <summary>
    ''' Solution list the tree is built from; it is read again on every rebuild, so data sources
    ''' added by the New dialogs show up.
    ''' </summary>
    Private mvarSolutionClient As SolutionClient
    ''' <summary>
    ''' Set True only by an accepted OK and False by Cancel; closing the form any other way leaves
    ''' it at its previous value.
    ''' </summary>
    Private mvarDialogOk As Boolean
    ''' <summary>
    ''' Type filter for the listed data sources; Nothing or an empty string lists every data source
    ''' of each solution.
    ''' </summary>
    Private mvarDataSourceType As String
    '
    Private mvarSelectedNode As TreeNode
    Private mvarISuperToolTip As Common.ISuperToolTip
#End Region

#Region "Constructors"

    ''' <summary>
    ''' Resource texts and the New button image are applied before InitialiseDataSources, so the
    ''' tree is already filled when the caller shows the form.
    ''' </summary>
    Public Sub New(ByVal MyDataSourceClient As SolutionClient, ByVal MyImageList As ImageList, ByVal MyDataSourceType As String, ByVal myColorSchema As Common.Constants.ColorSchemaEnum, ByRef MyISuperToolTip As Common.ISuperToolTip)
        MyBase.New()
        '
        InitializeComponent()
        '
        Try
            ' A failed resource lookup is swallowed, so the captions from the designer stay in
            ' place and construction goes on.
            ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL
            '
            RBNewDatasource.Text = My.Resources.PowerPanels.ELEMENT_MENU_NEW
        Catch ex As Exception
        End Try
        '
        mvarSolutionClient = MyDataSourceClient
        '
        Me.mvarSelectedNode = Nothing
        '
        Me.ImageList16 = MyImageList
        '
        Me.tvDataSources.ImageList = MyImageList
        '
        Me.mvarDataSourceType = MyDataSourceType
        '
        Me.KeyPreview = True
        '
        Me.ColorSchema = myColorSchema
        '
        Me.RBNewDatasource.SmallImage = Me.ImageList16.Images(6)
        '
        Me.mvarISuperToolTip = MyISuperToolTip
        '
        InitialiseDataSources()
        '
    End Sub

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Translates between the form's ribbon visual style and the shared color-schema enum, and
    ''' repaints the tree to match.
    ''' </summary>
    Public Property ColorSchema() As Common.Constants.ColorSchemaEnum Implements Common.IColorSchema.ColorSchema
        Get
            Select Case Me.VisualStyle
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Black
                    Return Common.Constants.ColorSchemaEnum.Office2010Black
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    Return Common.Constants.ColorSchemaEnum.Office2010Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                    Return Common.Constants.ColorSchemaEnum.Office2010Silver
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    Return Common.Constants.ColorSchemaEnum.Office2007Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    Return Common.Constants.ColorSchemaEnum.Office2007Black
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    Return Common.Constants.ColorSchemaEnum.Office2007Silver
                Case Else
                    ' Any visual style without its own case reads back as Office2007Blue.
                    Return Common.Constants.ColorSchemaEnum.Office2007Blue
            End Select
            '
        End Get
        Set(ByVal MyValue As Common.Constants.ColorSchemaEnum)
            '
            Select Case MyValue
                ' An enum value with no case here leaves VisualStyle as it was.
                Case Common.Constants.ColorSchemaEnum.Office2010Black
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black
                Case Common.Constants.ColorSchemaEnum.Office2010Blue
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                Case Common.Constants.ColorSchemaEnum.Office2010Silver
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                Case Common.Constants.ColorSchemaEnum.Office2007Black
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
                Case Common.Constants.ColorSchemaEnum.Office2007Blue
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                Case Common.Constants.ColorSchemaEnum.Office2007Silver
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
            End Select
            '
            Select Case Me.ColorSchema
                ' The tree colors are chosen from the schema read back through the getter, so they
                ' follow the style actually in effect rather than the value passed in.
                Case Common.Constants.ColorSchemaEnum.Office2007Black, Common.Constants.ColorSchemaEnum.Office2010Black
                    tvDataSources.BackColor = Color.FromArgb(128, 128, 128)
                    tvDataSources.ForeColor = Common.Constants.SkinColorConstants.Black_Control_ForeColor()
                Case Common.Constants.ColorSchemaEnum.Office2007Blue
                    tvDataSources.BackColor = Common.Constants.SkinColorConstants.BackColor_Blue2007()
                    tvDataSources.ForeColor = Common.Constants.SkinColorConstants.Blue_Control_ForeColor()
                Case Common.Constants.ColorSchemaEnum.Office2010Blue
                    tvDataSources.ForeColor = Common.Constants.SkinColorConstants.Blue_Control_ForeColor()
                    tvDataSources.BackColor = Common.Constants.SkinColorConstants.BackColor_Blue2010()
                Case Common.Constants.ColorSchemaEnum.Office2007Silver
                    tvDataSources.ForeColor = Common.Constants.SkinColorConstants.Silver_Control_ForeColor()
                    tvDataSources.BackColor = Common.Constants.SkinColorConstants.BackColor_Silver2007()
                Case Common.Constants.ColorSchemaEnum.Office2010Silver
                    tvDataSources.ForeColor = Common.Constants.SkinColorConstants.Silver_Control_ForeColor()
                    tvDataSources.BackColor = Common.Constants.SkinColorConstants.BackColor_Silver2010()
                Case Else
            End Select
            '
        End Set
    End Property

    ''' <summary>
    ''' Clears the tree and rebuilds it from mvarSolutionClient, then makes the first solution the
    ''' current selection. BeginUpdate and EndUpdate bracket the rebuild so the tree repaints once.
    ''' </summary>
    Private Sub InitialiseDataSources()
        '
        Dim MyDataSource As DataSource
        Dim MyDataSourceNode As TreeNode
        '
        Dim MySolution As Solution
        Dim solMainRibbonTreeNode As TreeNode
        '
        Dim MyFoundFirstItem As Boolean
        '
        tvDataSources.BeginUpdate()
        '
        tvDataSources.Nodes.Clear()
        '
        If Me.mvarSolutionClient.Solutions IsNot Nothing AndAlso Me.mvarSolutionClient.Solutions.Count > 0 Then
            '
            For Each MySolution In Me.mvarSolutionClient.Solutions
                '
                solMainRibbonTreeNode = tvDataSources.Nodes.Add(MySolution.DisplayName)
                ' Solution nodes keep their Tag as the Solution object; the click handler and the
                ' Solution property tell node kinds apart only by this Tag type.
                solMainRibbonTreeNode.ImageIndex = 23
                solMainRibbonTreeNode.SelectedImageIndex = 23
                solMainRibbonTreeNode.Tag = MySolution
                '
                MyFoundFirstItem = MySolution.DataSourceClient IsNot Nothing
                '
                If MyFoundFirstItem = True Then
                    ' 
                    If String.IsNullOrEmpty(mvarDataSourceType) = True Then
                        '
                        For Each MyDataSource In MySolution.DataSourceClient.DataSources
                            '
                            MyDataSourceNode = solMainRibbonTreeNode.Nodes.Add(MyDataSource.DisplayName)
                            ' Data source nodes use image 6, the same image the constructor puts
                            ' on the New button.
                            MyDataSourceNode.ImageIndex = 6
                            MyDataSourceNode.SelectedImageIndex = 6
                            '        
                            MyDataSourceNode.Tag = MyDataSource
                            '
                        Next MyDataSource
                        '
                    Else
                        '
                        For Each MyDataSource In MySolution.DataSourceClient.DataSources
                            '
                            If MyDataSource.Type.ToUpper.Equals(mvarDataSourceType.ToUpper) Then
                                '
                                MyDataSourceNode = solMainRibbonTreeNode.Nodes.Add(MyDataSource.DisplayName)
                                MyDataSourceNode.ImageIndex = 6
                                MyDataSourceNode.SelectedImageIndex = 6
                                '        
                                MyDataSourceNode.Tag = MyDataSource
                                '
                            End If
                        Next MyDataSource
                        '
                    End If
                    '
                End If
                '
            Next MySolution
            '
        End If
        '
        If Me.tvDataSources.Nodes.Count > 0 Then
            '
            tvDataSources.ExpandAll()
            '
            Me.mvarSelectedNode = Me.tvDataSources.Nodes(0)
            '
            If Me.mvarSelectedNode IsNot Nothing AndAlso Me.mvarSelectedNode.Tag IsNot Nothing Then
                ' Only the internal selection moves to the first root; the tree's own SelectedNode
                ' and the OK button are left as they are, so OK stays off until a data source node
                ' is clicked.
                Me.RBNewDatasource.Enabled = Me.mvarSelectedNode.Tag.GetType Is GetType(Solutions.Solution)
            End If
            '
        End If
        '
        tvDataSources.EndUpdate()
        '
    End Sub

    ''' <summary>
    ''' True only after OK was accepted on a data source node.
    ''' </summary>
    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    Public ReadOnly Property SolutionClient() As SolutionClient
        Get
            Return mvarSolutionClient
        End Get
    End Property

    ''' <summary>
    ''' Returns the selected node's object only when its Tag is exactly a DataSource; a solution
    ''' node, an empty Tag or no selection all give Nothing.
    ''' </summary>
    Public ReadOnly Property DataSource() As DataSource
        Get
            If mvarSelectedNode Is Nothing Then
                Return Nothing
                '
            Else
                If Me.mvarSelectedNode.Tag Is Nothing Then
                    Return Nothing
                Else
                    ' The test compares exact runtime types, so an object of a type derived from
                    ' DataSource is treated as no data source.
                    Select Case Me.mvarSelectedNode.Tag.GetType Is GetType(Solutions.DataSource)
                        '
                        Case True
                            Return CType(Me.mvarSelectedNode.Tag, Solutions.DataSource)
                        Case Else
                            Return Nothing
                            '
                    End Select
                End If
            End If
            '
        End Get
    End Property

    ''' <summary>
    ''' Mirror of DataSource for solution nodes; it is the target the New handlers add a data source
    ''' to.
    ''' </summary>
    Public ReadOnly Property Solution() As Solution
        Get
            If mvarSelectedNode Is Nothing Then
                Return Nothing
            Else
                If Me.mvarSelectedNode.Tag Is Nothing Then
                    Return Nothing
                Else
                    If Me.mvarSelectedNode.Tag.GetType Is GetType(Solutions.Solution) Then
                        Return CType(Me.mvarSelectedNode.Tag, Solutions.Solution)
                    Else
                        Return Nothing
                    End If
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Tooltip provider handed in by the caller; the ISuperToolTip members delegate to it.
    ''' </summary>
    Public ReadOnly Property ISuperToolTip() As Common.ISuperToolTip
        Get
            Return mvarISuperToolTip
        End Get
    End Property

#End Region

#Region "Control Events"
    ''' <summary>
    ''' Accepts only when the internal selection holds exactly a DataSource; otherwise it returns
    ''' and the dialog stays open.
    ''' </summary>
    Private Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        If mvarSelectedNode Is Nothing Then
            Return
        Else
            If Me.mvarSelectedNode.Tag Is Nothing Then
                Return
            Else
                If Not Me.mvarSelectedNode.Tag.GetType Is GetType(Solutions.DataSource) Then
                    Return
                Else
                    '
                    Me.mvarDialogOk = True
                    ' Hide keeps the form and its selection alive, so the caller can still read
                    ' DataSource after ShowDialog returns.
                    Me.Hide()
                    '
                End If
            End If
        End If
    End Sub

    Private Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.mvarDialogOk = False
        ' Hides the form without touching the selection; callers have to check DialogOk before
        ' using DataSource.
        Me.Hide()
    End Sub

    Private Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

    End Sub

    ''' <summary>
    ''' Serves both the generic and the OLAP New buttons and needs a selected solution that has a
    ''' data source client.
    ''' </summary>
    Private Sub OnButtonNew(ByVal MySender As Object, ByVal e As System.EventArgs) Handles RBNewDatasource.Click, RBNewOlapDataSource.Click
        '
        Dim MyIDataSourceClient As Solutions.DataSourceClient
        Dim MyDataSourceOk As Boolean
        '
        If Me.Solution Is Nothing Then
            Return
        End If
        '
        If Me.Solution.DataSourceClient Is Nothing Then
            Return
        End If
        '
        MyDataSourceOk = False
        '
        MyIDataSourceClient = CType(Me.Solution.DataSourceClient, Solutions.DataSourceClient)
        '
        Using MySelectAllCubeConnection As New DialogCubeConnection(MyIDataSourceClient, Me.ImageList16, Me.ColorSchema)
            '
            MySelectAllCubeConnection.ShowDialog(Me)
            '
            If MySelectAllCubeConnection.DialogOk AndAlso MySelectAllCubeConnection.DataSource IsNot Nothing Then
                MyDataSourceOk = True
            End If
            '
        End Using
        '
        If MyDataSourceOk Then
            ' The rebuild resets the selection to the first solution, so the new data source must
            ' be clicked before OK can accept it.
            InitialiseDataSources()
        End If
        '
    End Sub

    ''' <summary>
    ''' Same flow as OnButtonNew, but with the SQL connection form, using the data source client of
    ''' the selected solution.
    ''' </summary>
    Private Sub OnButtonNewSql(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBNewSqlDataSource.Click
        '
        Dim MyDataSourceClient As Solutions.DataSourceClient
        Dim MyDataSourceOk As Boolean
        '
        MyDataSourceOk = False
        '
        MyDataSourceClient = CType(Me.Solution.DataSourceClient, Solutions.DataSourceClient)
        '
        Using MySQLConnection As New FormSQLConnection(MyDataSourceClient, Me.ImageList16, Me.ColorSchema)
            '
            MySQLConnection.ShowDialog(Me)
            '
            If MySQLConnection.DialogOk AndAlso MySQLConnection.DataSource IsNot Nothing Then
                MyDataSourceOk = True
            End If
            '
        End Using
        '
        If MyDataSourceOk Then
            InitialiseDataSources()
        End If
        '
    End Sub

    Public Overridable Property ShowToolTips() As Boolean Implements Common.ISuperToolTip.ShowToolTips
        Get
            ' Reports the held provider's setting, and False when no provider was given.
            Select Case Not Me.ISuperToolTip Is Nothing
                Case True
                    Return Me.ISuperToolTip.ShowToolTips
                Case Else
                    Return False
                    '
            End Select
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    Public Overridable ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements Common.ISuperToolTip.C1SuperTooltip
        Get
            ' Passes through the held provider's tooltip control, and Nothing when there is no
            ' provider.
            Select Case Not Me.ISuperToolTip Is Nothing
                Case True
                    Return Me.ISuperToolTip.C1SuperTooltip
                Case Else
                    Return Nothing
                    '
            End Select
            '
        End Get
    End Property

    Private Function SetLocalization(ByVal MyString As String) As String
        Select Case String.IsNullOrEmpty(MyString)
            Case False
                MyString = Replace(MyString, "@Solution", My.Resources.PowerPanels.ELEMENT_SOLUTION)
                MyString = Replace(MyString, "@Location", My.Resources.PowerPanels.ELEMENT_LOCATION)
                MyString = Replace(MyString, "@Server", My.Resources.PowerPanels.ELEMENT_SERVER)
                MyString = Replace(MyString, "@Database", My.Resources.PowerPanels.ELEMENT_DATABASE)
                MyString = Replace(MyString, "@Cube", My.Resources.PowerPanels.ELEMENT_CUBE)
                '
                Return MyString
            Case Else
                Return String.Empty
        End Select
    End Function

    Private Sub tvCubes_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvDataSources.NodeMouseClick
        '        
        Me.ButtonOK.Enabled = False
        Me.RBNewDatasource.Enabled = False
        Me.tvDataSources.SelectedNode = Nothing
        Me.mvarSelectedNode = Nothing
        '
        If e.Node Is Nothing Then
            Return
            '
        ElseIf e.Node.Tag Is Nothing Then
            Return
            '
        Else
            '
            Me.tvDataSources.SelectedNode = e.Node
            Me.mvarSelectedNode = e.Node
            '
            Me.ButtonOK.Enabled = Me.mvarSelectedNode.Tag.GetType Is GetType(Solutions.DataSource)
            Me.RBNewDatasource.Enabled = Me.mvarSelectedNode.Tag.GetType Is GetType(Solutions.Solution)
            '
        End If
        '
    End Sub

    ''' <summary>
    ''' Routes a double-click through the OK handler, which still ignores anything that is not a
    ''' data source node.
    ''' </summary>
    Private Sub tvDataSources_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvDataSources.NodeMouseDoubleClick

        OnButtonOkClick(Nothing, System.EventArgs.Empty)

    End Sub

    ''' <summary>
    ''' KeyPreview, set in the constructor, makes the form receive these keys before the focused
    ''' control does.
    ''' </summary>
    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        '
        Dim myCode As System.Windows.Forms.Keys = e.KeyCode
        Dim myEnabled As Boolean
        '
        If myCode = Keys.Enter Then
            ' Enter is honoured only while OK is enabled, which follows the last node click.
            myEnabled = Me.ButtonOK.Enabled
            '
            If Not myEnabled Then
                Return
            Else
                Call OnButtonOkClick(Nothing, System.EventArgs.Empty)
            End If
            '
        ElseIf myCode = Keys.Escape Then
            Call OnButtonCancelClick(Nothing, System.EventArgs.Empty)
            '
        ElseIf myCode = Keys.F1 Then
            ' F1 goes to the help click handler.
            Call OnButtonHelpClick(Nothing, System.EventArgs.Empty)
        End If
        '
    End Sub

#End Region

End Class
