' Left out (README): written for another change-data-source dialog (a SolutionSource tree, ToolStripComboBox system/connection lists, RoundedButton* and TextBoxAppends/Name/Extension/Location boxes, Localize/PopulateComboBoxLocation/SetTreeViewDataSource/SetHostTextBox/LogEvents) that this dialog's designer lacks; its own constructors and OK handler are in FormChangeDataSource.Gaps.vb; moved line for line from FormChangeDataSource.2.vb.

Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Security

Partial Public Class FormChangeDataSource

    'This class will handle the the finding, and replacing a datasource
    Public Sub New(ByRef MyCaller As IPowerPanel, ByVal MySolution As Solution)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mvarCaller = MyCaller
        Localize()
        PopulateComboBoxLocation(tvLocation)
        ' The handler is attached after the tree is filled, so check states set while filling
        ' raise no AfterCheck.
        AddHandler tvLocation.AfterCheck, AddressOf tvLocation_AfterCheck
        ' mvarFirstPass is True only while the constructor runs.
        mvarFirstPass = True
        mvarFindDataSource = Nothing
        mvarReplaceDataSource = Nothing

        ' A failure filling the combo boxes is only logged, and construction continues.
        Try
            Me.ToolStripComboBoxSys.Items.Add(System_Analysis_Services)
            Me.ToolStripComboBoxSys.Items.Add(System_Text_File)
            Me.ToolStripComboBoxSys.Text = System_Analysis_Services
            Me.ToolStripComboBoxCon.Items.Add(MSOLAP)
            Me.ToolStripComboBoxCon.Text = MSOLAP
        Catch ex As Exception
            LogEvents.Write(ex)
        End Try
        mvarSolution = MySolution

        AddHandler SolutionSource.BeforeExpand, AddressOf SolutionSource_BeforeExpand
        AddHandler SolutionSource.AfterExpand, AddressOf SolutionSource_AfterExpand

        mvarFirstPass = False

    End Sub

    Public Sub New(ByRef MyCaller As IPowerPanel, ByVal MyDataSource As DataSource)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mvarCaller = MyCaller
        Localize()
        AddHandler SolutionSource.BeforeExpand, AddressOf SolutionSource_BeforeExpand
        AddHandler SolutionSource.AfterExpand, AddressOf SolutionSource_AfterExpand
        PopulateComboBoxLocation(tvLocation)
        AddHandler tvLocation.AfterCheck, AddressOf tvLocation_AfterCheck
        mvarFirstPass = True

        'Add the DataSource's Solution to the TreeView and TextBoxHost
        SetTreeViewDataSource(Me.SolutionSource, MyDataSource)
        SetHostTextBox(Me.TextBoxHost, MyDataSource)
        mvarFindDataSource = MyDataSource

        Try
            Me.ToolStripComboBoxSys.Items.Add(System_Analysis_Services)
            Me.ToolStripComboBoxSys.Items.Add(System_Text_File)
            Me.ToolStripComboBoxSys.Text = System_Analysis_Services
            Me.ToolStripComboBoxCon.Items.Add(MSOLAP)
            Me.ToolStripComboBoxCon.Text = MSOLAP
        Catch ex As Exception
            LogEvents.Write(ex)
        End Try

        ' CType throws if the data source's parent is not a Solution, and gives Nothing when the
        ' data source has no parent.
        mvarSolution = CType(MyDataSource.Solution, Solution)

        Call set_MyToolStripAddBefore(False)

        mvarFirstPass = False

    End Sub

    ''' <summary>
    ''' This is the same control as SolutionSource, not a separate tree.
    ''' </summary>
    Public Overloads ReadOnly Property tvLocation() As TreeView
        Get
            tvLocation = CType(Me.SolutionSource, TreeView)
        End Get
    End Property

    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As EventArgs)
        Dim bNodesChecked As Boolean
        ' Saving runs only when at least one node is ticked, but OK still closes with DialogOk
        ' True when none is.
        bNodesChecked = GetCheckedNodesCount(Me.SolutionSource.Nodes) > 0
        If bNodesChecked Then
            Me.SolutionSource_Save(Me.SolutionSource.Nodes)
        End If
        mvarDialogOk = True
        Me.Close()

    End Sub

End Class
