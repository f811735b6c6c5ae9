Imports System.Linq
Imports System.Windows.Forms
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.ClearView
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' The rank analysis designer (DialogDesignRankAnalysis) as the Solutions explorer's CreateRankAnalysis opens it over the
''' sample cube: a node picked in its cube browser gets the add-to menus of the rank analysis (OnDimensionItemSelected),
''' whose items fill the rows, start period, end period and measure lists; Accept gives the analysis the window runs.
''' </summary>
Public Class RankDesignerTests
    Inherits SampleWindowTests

    Private Shared Function FindNode(ByVal MyNodes As TreeNodeCollection, ByVal MyText As String) As TreeNode
        For Each MyNode As TreeNode In MyNodes
            If MyNode.Text = MyText Then Return MyNode
            If MyNode.Text = "_node_Dummy_" Then Continue For
            MyNode.Expand()
            Dim MyFound As TreeNode = FindNode(MyNode.Nodes, MyText)
            If MyFound IsNot Nothing Then Return MyFound
            MyNode.Collapse()
        Next
        Return Nothing
    End Function

    ''' <summary>Picks the node in the browser and clicks the first entry of the add-to menu it offers.</summary>
    Private Shared Sub AddFromBrowser(ByVal MySource As DimOlapReport, ByVal MyText As String, ByVal MyMenu As Func(Of DimOlapReport, ToolStripMenuItem))
        MySource.SelectedNode = FindNode(MySource.Nodes, MyText)
        Assert.True(MyMenu(MySource).Enabled)
        MyMenu(MySource).DropDownItems(0).PerformClick()
    End Sub

    ''' <summary>Opens the designer over the sample cube as CreateRankAnalysis does, runs MyWork in it and gives its analysis once accepted.</summary>
    Private Function Design(ByVal MySource As DataSource, ByVal MyWork As Action(Of DialogDesignRankAnalysis)) As RSData
        Dim MyTimer As New Timer() With {.Interval = 50}
        SampleWindowTests.mvarAnswers.Add(MyTimer)
        AddHandler MyTimer.Tick, Sub()
                                     Dim MyDialog As DialogDesignRankAnalysis = Application.OpenForms.OfType(Of DialogDesignRankAnalysis)().FirstOrDefault()
                                     If MyDialog Is Nothing Then Exit Sub
                                     MyTimer.Stop()
                                     Try
                                         MyWork(MyDialog)
                                     Finally
                                         MyDialog.Close()
                                     End Try
                                 End Sub
        MyTimer.Start()
        Using MyDialog As New DialogDesignRankAnalysis(mvarWindow, MySource)
            MyDialog.ShowDialog()
            MyTimer.Dispose()
            Return If(MyDialog.DialogOk, MyDialog.RSData, Nothing)
        End Using
    End Function

    Private Shared Function ButtonOK(ByVal MyDialog As DialogDesignRankAnalysis) As C1.Win.C1Ribbon.RibbonItem
        Dim MyStatusBar As C1.Win.C1Ribbon.C1StatusBar = FindAll(Of C1.Win.C1Ribbon.C1StatusBar)(MyDialog).Single()
        Return MyStatusBar.RightPaneItems.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(i) i.Name = "ButtonOK")
    End Function

    <Fact>
    Public Sub TheDesignersAddToMenusMakeTheRankAnalysisTheWindowRuns()
        Dim MySource As DataSource = SampleSource()
        Dim MyOkStates As New List(Of Boolean)
        Dim MyData As RSData = Design(MySource, Sub(MyDialog)
                                                    AddFromBrowser(MyDialog.DimensionsSource, "Category", Function(s) s.MenuAddToRows)
                                                    AddFromBrowser(MyDialog.DimensionsSource, "Q1 2023", Function(s) s.MenuAddToStartArea)
                                                    AddFromBrowser(MyDialog.DimensionsSource, "Q4 2023", Function(s) s.MenuAddToEndArea)
                                                    MyOkStates.Add(ButtonOK(MyDialog).Enabled)
                                                    AddFromBrowser(MyDialog.MeasureSource, "Sales Amount", Function(s) s.MenuAddToMeasureArea)
                                                    MyOkStates.Add(ButtonOK(MyDialog).Enabled)
                                                    ButtonOK(MyDialog).PerformClick()
                                                End Sub)

        Assert.Equal({False, True}, MyOkStates.ToArray())
        Dim MySheets As New ReportSheetTypes
        Dim MySheet As New ReportSheetType("Sheet 1", MySource.ConnectionString)
        Dim MyGroup As New ReportGroupType("Group 1")
        Dim MyPanel As New ReportPanelType(QueryTypeEnum.RankStabilityQuery, MyData.Clone(MySource), "PowerPanel 1", QueryUsageMode.Normal)
        MyPanel.DataSource = MySource
        MyGroup.ReportPanelTypes.Add(MyPanel)
        MySheet.ReportGroupTypes.Add(MyGroup)
        MySheets.Add(MySheet)
        mvarWindow.Show()
        CType(mvarWindow, IExecuteDocuments).Execute(MySheets, True)
        Wait()

        Dim MyTable As Cydalio.Win.OLAP.RankTrendTable = mvarWindow.RankTrendTable
        Assert.Equal({"Sales Amount", "Q1 2023", "Q2 2023", "Q3 2023", "Q4 2023"}, Enumerable.Range(0, 5).Select(Function(c) CStr(MyTable(0, c))).ToArray())
        Dim MyRow As Integer = Enumerable.Range(0, MyTable.Rows.Count).Single(Function(r) CStr(MyTable(r, 0)) = "Accessories")
        Assert.Equal({"3", "2", "2", "2"}, Enumerable.Range(1, 4).Select(Function(c) CStr(MyTable(MyRow, c))).ToArray())
    End Sub

    ''' <summary>
    ''' The periods are members of one level: once the start period is chosen, a member of another level of the time
    ''' dimension is offered for neither period, and the end list then refuses its drop.
    ''' </summary>
    <Fact>
    Public Sub TheEndPeriodTakesOnlyAMemberOfTheStartPeriodsLevel()
        Dim MyEndOffered As Boolean = True
        Dim MyEndDrop As Boolean = True
        Design(SampleSource(), Sub(MyDialog)
                                   AddFromBrowser(MyDialog.DimensionsSource, "Q1 2023", Function(s) s.MenuAddToStartArea)
                                   MyDialog.DimensionsSource.SelectedNode = FindNode(MyDialog.DimensionsSource.Nodes, "2024")
                                   MyEndOffered = MyDialog.DimensionsSource.MenuAddToEndArea.Enabled
                                   MyEndDrop = MyDialog.EndMemberData.AllowDrop
                               End Sub)

        Assert.False(MyEndOffered)
        Assert.False(MyEndDrop)
    End Sub

    ''' <summary>
    ''' A real right-click on Category shows Add to Row Area, on France Add to Filter Area (both were hidden, so
    ''' only a drag filled those lists); real clicks on each and on its entry fill the rows and the filter.
    ''' </summary>
    <Fact>
    Public Sub TheMenuOfARightClickedNodePutsItOnTheRowsAndInTheFilter()
        Dim MyShown As New List(Of Boolean)
        Dim MyLists As String() = Nothing
        Design(SampleSource(), Sub(MyDialog)
                                   For Each MyPick As String() In {New String() {"Category", "MenuAddToRows"}, New String() {"France", "MenuAddToFilter"}}
                                       Dim MySource As DimOlapReport = MyDialog.DimensionsSource
                                       Dim MyNode As TreeNode = FindNode(MySource.Nodes, MyPick(0))
                                       MyNode.EnsureVisible()
                                       DashboardTests.MouseClick(MySource, MyNode.Bounds, 3)
                                       Dim MyMenu As ToolStripMenuItem = If(MyPick(1) = "MenuAddToRows", MySource.MenuAddToRows, MySource.MenuAddToFilter)
                                       MyShown.Add(MyMenu.Visible AndAlso MyMenu.Enabled)
                                       If Not MyShown.Last() Then Exit Sub
                                       DashboardTests.MouseClick(MySource.PopupMenu, MyMenu.Bounds, 1)
                                       DashboardTests.MouseClick(MyMenu.DropDown, MyMenu.DropDownItems(0).Bounds, 1)
                                   Next
                                   MyLists = {MyDialog.RowData.Items(0).Text, MyDialog.FilterData.Items(0).Text}
                               End Sub)

        Assert.Equal({True, True}, MyShown.ToArray())
        Assert.Equal({"Category", "France"}, MyLists)
    End Sub

End Class
