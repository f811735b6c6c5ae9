Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Security

Partial Public Class FormChangeDataSource
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Friend WithEvents TextBoxReplaceDatabase As HostTextBox
    Friend WithEvents TextBoxReplaceCube As HostTextBox

#Region "Declares"

#End Region
#Region "Constructors"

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

#End Region
#Region "Properties"

    Public ReadOnly Property Caller() As IPowerPanel
        Get
            Caller = mvarCaller
        End Get
    End Property

    ''' <summary>
    ''' This is the same control as SolutionSource, not a separate tree.
    ''' </summary>
    Public Overloads ReadOnly Property tvLocation() As TreeView
        Get
            tvLocation = CType(Me.SolutionSource, TreeView)
        End Get
    End Property


    Public Overridable ReadOnly Property DialogOk() As Boolean
        Get
            DialogOk = mvarDialogOk
        End Get
    End Property

    Public ReadOnly Property Solution() As Solution
        Get
            Solution = mvarSolution
        End Get
    End Property


#End Region
#Region "Methods"

    Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As EventArgs)
        ' DialogOk also stays False when the form is closed any other way, since it is only set
        ' True on OK.
        mvarDialogOk = False
        Me.Close()
    End Sub

    Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As EventArgs)
    End Sub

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

    Private Sub OnButtonFindConnection(ByVal sender As Object, ByVal e As EventArgs)

        Dim rDataSource As DataSource = Nothing
        ' With no solution or no client the picker is never shown; a client that is not a
        ' DataSourceClient throws at the cast rather than reaching the check.
        If Me.Solution Is Nothing Then Exit Sub
        Dim rDataSourceClient As DataSourceClient = CType(Me.Solution.DataSourceClient, DataSourceClient)
        If rDataSourceClient Is Nothing Then Exit Sub

        Using rDialogOpen As New Cydalio.Win.Connection.DialogSelectDataSource(rDataSourceClient, CType(Me.image_list_button_32x32, ImageList), "MSOLAP", Caller.ColorSchema, Me)
            rDialogOpen.ShowDialog()
            If rDialogOpen.DialogOk Then
                ' The selection is read inside the Using block, before the picker is disposed.
                rDataSource = CType(rDialogOpen.DataSource, DataSource)
            End If
        End Using
        ' A cancelled picker leaves the previous find source, tree and host text as they were.
        If rDataSource Is Nothing Then
            Exit Sub
        End If
        mvarFindDataSource = rDataSource
        'Add the DataSource's Solution to the TreeView and TextBoxHost
        SetTreeViewDataSource(Me.SolutionSource, rDataSource)
        SetHostTextBox(Me.TextBoxHost, rDataSource)
    End Sub
#End Region
End Class
