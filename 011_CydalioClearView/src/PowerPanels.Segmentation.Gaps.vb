Imports C1.Win.C1Ribbon
Imports Cydalio.Common.Analysis
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions

' PowerPanels: the Segmentation Analysis tab of the current segmentation control, written plainly. PrepareSegAnalysisMenus
' (.89) builds the tab; no file holds UpdateSegmentationMenus, OnShowSegmentationSource or OnShowSelectedSegment, and the
' first commit's OnSegmentationSelectedMeasure and OnRBExplorerSegmentation (.92), OnSegmentationType (.95) and the
' connect-to handlers (OnConnectToSheets*/OnConnectToDashboard*, .96-.100 and PowerPanels.Segmentation, and the menus of
' .101.Other) rest on another segmentation model (summary periods, sales fields, segment lists): left out.
Partial Public Class PowerPanels

    Private RMSegmentationConnectToSheets As RibbonMenu
    Private RMSegmentationConnectToDashboard As RibbonMenu

    ''' <summary>The segmentation of the current segmentation control: its measure's.</summary>
    Private ReadOnly Property CurrentSegmentation As Segmentation
        Get
            If Me.SegmentationControl Is Nothing OrElse Me.SegmentationControl.SAData Is Nothing Then Return Nothing
            Return Me.SegmentationControl.SAData.Segmentation
        End Get
    End Property

    Private ReadOnly Property IsSegmentationRun As Boolean
        Get
            Return CurrentSegmentation IsNot Nothing AndAlso CurrentSegmentation.SegmentationCells.Count > 0
        End Get
    End Property

    ''' <summary>
    ''' Shows the tab's items for the current segmentation: its measure's button (which runs it), then, once it has run,
    ''' its type (pressed), the explorer's views, a toggle for each segment it holds, and the connect-to menus.
    ''' </summary>
    Private Sub UpdateSegmentationMenus()
        Dim MySegmentation As Segmentation = CurrentSegmentation
        Dim MyRun As Boolean = IsSegmentationRun
        Me.RSBSegSelectedMeasure.Visible = MySegmentation IsNot Nothing
        If MySegmentation IsNot Nothing Then
            Me.RSBSegSelectedMeasure.Text = MySegmentation.PivotMeasure.Caption
            Me.RSBSegSelectedMeasure.Tag = MySegmentation.PivotMeasure
        End If
        For Each MyItem As RibbonItem In {Me.RTBSegTypeSimple, Me.RTBSegTypeMembers, Me.RTBSegTypeContribution, Me.RBSegViewSimulationSource, Me.RBSegViewDefault, Me.RBSegViewMembers, Me.RBSegViewContribution, Me.RTSegViewSelected}
            MyItem.Visible = MyRun
        Next
        If MyRun Then
            Me.RTBSegTypeSimple.Pressed = MySegmentation.Type <> SegmentationEnum.Expected AndAlso MySegmentation.Type <> SegmentationEnum.Found
            Me.RTBSegTypeMembers.Pressed = MySegmentation.Type = SegmentationEnum.Expected
            Me.RTBSegTypeContribution.Pressed = MySegmentation.Type = SegmentationEnum.Found
            Dim MySegments As String() = MySegmentation.SegmentationCells.Cast(Of ISegmentationCell)().Select(Function(c) Cydalio.BIAnalysis.Segmentation.SegmentationControl.SegmentOf(c, MySegmentation.Type)).ToArray()
            For Each MyToggle As RibbonToggleButton In {Me.RTBSegViewSelectedA, Me.RTBSegViewSelectedB, Me.RTBSegViewSelectedC, Me.RTBSegViewSelectedD, Me.RTBSegViewSelectedE, Me.RTBSegViewSelectedF, Me.RTBSegViewSelectedG, Me.RTBSegViewSelectedH, Me.RTBSegViewSelectedI, Me.RTBSegViewSelectedJ}
                MyToggle.Visible = MySegments.Contains(MyToggle.Text)
            Next
        End If
        Me.PrepareSegmentationConnectToMenus()
        Me.RMSegmentationConnectToSheets.Enabled = MyRun
        Me.RMSegmentationConnectToDashboard.Enabled = MyRun
    End Sub

    ''' <summary>The measure's button runs the segmentation of the current control and shows it in the segmentation explorer.</summary>
    Private Sub OnSegmentationSelectedMeasure(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MySegmentation As Segmentation = CurrentSegmentation
        If MySegmentation Is Nothing Then Exit Sub
        Me.OnRunSegmentation(MySegmentation)
        Me.ShowSegmentation(MySegmentation)
        Me.UpdateSegmentationMenus()
    End Sub

    ''' <summary>A type toggle segments the run segmentation again by default classes, expected members or found contribution.</summary>
    Private Sub OnSegmentationType(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MySegmentation As Segmentation = CurrentSegmentation
        If MySegmentation Is Nothing Then Exit Sub
        MySegmentation.Type = If(MySender Is Me.RTBSegTypeMembers, SegmentationEnum.Expected, If(MySender Is Me.RTBSegTypeContribution, SegmentationEnum.Found, SegmentationEnum.Default))
        Me.OnResetSegmentation(MySegmentation)
        Me.ShowSegmentation(MySegmentation)
        Me.UpdateSegmentationMenus()
    End Sub

    ''' <summary>The explorer's pages show the segmentation: its simulation and its default, members and contribution tables.</summary>
    Private Sub ShowSegmentation(ByVal MySegmentation As Segmentation)
        Me.SegmentationExplorer.SimulationSource.InitialiseControlState(MySegmentation)
        Me.SegmentationExplorer.SegmentationTableDefault.Initialise(MySegmentation)
        Me.SegmentationExplorer.SegmentationTableExpected.Initialise(MySegmentation)
        Me.SegmentationExplorer.SegmentationTableFound.Initialise(MySegmentation)
        Me.ShowExplorer(Me.SegmentationExplorer)
    End Sub

    ''' <summary>The Segmentation Explorer button shows the explorer, on the current segmentation once it has run.</summary>
    Private Sub OnRBExplorerSegmentation(ByVal MySender As Object, ByVal e As EventArgs) Handles rbtnSegmentationExplorer.Click
        If IsSegmentationRun Then
            Me.ShowSegmentation(CurrentSegmentation)
        Else
            Me.ShowExplorer(Me.SegmentationExplorer)
        End If
    End Sub

    ''' <summary>A view button shows the segmentation explorer on its page: the simulation, or a table of the segmentation.</summary>
    Private Sub OnShowSegmentationSource(ByVal MySender As Object, ByVal e As EventArgs)
        If CurrentSegmentation Is Nothing Then Exit Sub
        Me.ShowSegmentation(CurrentSegmentation)
        Dim MyPages As Cydalio.Win.Controls.CPTabPage() = {Me.SegmentationExplorer.PageSimulation, Me.SegmentationExplorer.PageDefault, Me.SegmentationExplorer.PageExpected, Me.SegmentationExplorer.PageFound}
        Dim MyIndex As Integer = Array.IndexOf(New Object() {Me.RBSegViewSimulationSource, Me.RBSegViewDefault, Me.RBSegViewMembers, Me.RBSegViewContribution}, MySender)
        If MyIndex >= 0 Then Me.SegmentationExplorer.TabMain.SelectedPageIndex = Me.SegmentationExplorer.TabMain.CPTabPages.IndexOf(MyPages(MyIndex))
    End Sub

    ''' <summary>A segment's toggle lists that segment's members on the explorer's Selected page.</summary>
    Private Sub OnShowSelectedSegment(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MySegmentation As Segmentation = CurrentSegmentation
        If MySegmentation Is Nothing Then Exit Sub
        Dim MySegment As String = CType(MySender, RibbonToggleButton).Text
        Dim MyCells As New SegmentationCells
        For Each MyCell As ISegmentationCell In MySegmentation.SegmentationCells
            If Cydalio.BIAnalysis.Segmentation.SegmentationControl.SegmentOf(MyCell, MySegmentation.Type) = MySegment Then MyCells.Add(MyCell)
        Next
        Me.SegmentationExplorer.SegmentationSegmentSource.Initialise(MyCells)
        Me.ShowExplorer(Me.SegmentationExplorer)
        Me.SegmentationExplorer.TabMain.SelectedPageIndex = Me.SegmentationExplorer.TabMain.CPTabPages.IndexOf(Me.SegmentationExplorer.PageSelected)
    End Sub

    ''' <summary>
    ''' The Home tab's connect-to group: the segments of the run segmentation, by default classes, members or contribution,
    ''' go to separate sheets or to one dashboard (the names of the segmentation window's menus, left out).
    ''' </summary>
    Private Sub PrepareSegmentationConnectToMenus()
        If Me.RMSegmentationConnectToSheets IsNot Nothing Then Exit Sub
        Me.RMSegmentationConnectToSheets = New RibbonMenu() With {.Name = "RMSegmentationConnectToSheets", .Text = "Sheets"}
        Me.RMSegmentationConnectToDashboard = New RibbonMenu() With {.Name = "RMSegmentationConnectToDashboard", .Text = "Dashboard"}
        For Each MyMenu As RibbonMenu In {Me.RMSegmentationConnectToSheets, Me.RMSegmentationConnectToDashboard}
            Dim MyWhere As String = MyMenu.Text
            For Each MyType As String In {"Default", "Members", "Contribution"}
                Dim MyButton As New RibbonButton(MyType) With {.Name = "RBSEGConnectTo" & MyWhere & MyType}
                AddHandler MyButton.Click, AddressOf RTBSegmentConnectTo
                MyMenu.Items.Add(MyButton)
            Next
            Me.RGSegmentationAnalysisConnectTo.Items.Add(MyMenu)
        Next
        Me.RGSegmentationAnalysisConnectTo.Text = "Connect to"
    End Sub

    ''' <summary>
    ''' Puts the run segmentation's segments, as its connect-to button's type segments it, into a new document: a sheet for
    ''' each segment, or one dashboard sheet with a panel for each segment and one for all; each panel a table of the
    ''' segment's members by the segmentation's measure.
    ''' </summary>
    Private Sub RTBSegmentConnectTo(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MySegmentation As Segmentation = CurrentSegmentation
        If Not IsSegmentationRun Then Exit Sub
        Dim MyName As String = CType(MySender, RibbonButton).Name
        Dim MyType As SegmentationEnum = If(MyName.EndsWith("Members"), SegmentationEnum.Expected, If(MyName.EndsWith("Contribution"), SegmentationEnum.Found, SegmentationEnum.Default))
        Dim MySource As DataSource = Me.SegmentationControl.QueryDataSource
        Dim MyMeasure As String = Me.SegmentationControl.SAData.SAMeasure.Measure.UniqueName
        Dim MyCells As ISegmentationCell() = MySegmentation.SegmentationCells.Cast(Of ISegmentationCell)().ToArray()
        Dim MyPanels As New List(Of ReportPanelType)
        For Each MySegment As String In MyCells.Select(Function(c) Cydalio.BIAnalysis.Segmentation.SegmentationControl.SegmentOf(c, MyType)).Distinct().OrderBy(Function(s) s)
            MyPanels.Add(SegmentPanel(MySource, MyMeasure, MySegment & " Segment", MyCells.Where(Function(c) Cydalio.BIAnalysis.Segmentation.SegmentationControl.SegmentOf(c, MyType) = MySegment)))
        Next
        Dim MySheets As New ReportSheetTypes
        If MyName.StartsWith("RBSEGConnectToSheets") Then
            For Each MyPanel As ReportPanelType In MyPanels
                Dim MySheet As New ReportSheetType(MyPanel.Text, MySource.ConnectionString)
                MySheet.ReportGroupTypes.Add(New ReportGroupType("Group 1"))
                MySheet.ReportGroupTypes(0).ReportPanelTypes.Add(MyPanel)
                MySheets.Add(MySheet)
            Next
        Else
            MyPanels.Add(SegmentPanel(MySource, MyMeasure, "All Segments", MyCells))
            Dim MySheet As New ReportSheetType("Segmentation", MySource.ConnectionString)
            MySheet.ReportGroupTypes.Add(New ReportGroupType("Group 1"))
            For Each MyPanel As ReportPanelType In MyPanels
                MySheet.ReportGroupTypes(0).ReportPanelTypes.Add(MyPanel)
            Next
            MySheets.Add(MySheet)
        End If
        CType(Me, IExecuteDocuments).Execute(MySheets, "Segmentation", True)
    End Sub

    Private Shared Function SegmentPanel(ByVal MySource As DataSource, ByVal MyMeasure As String, ByVal MyName As String, ByVal MyCells As IEnumerable(Of ISegmentationCell)) As ReportPanelType
        Dim MyMembers As String = String.Join(", ", MyCells.Select(Function(c) CType(c.Tag, Microsoft.AnalysisServices.AdomdClient.Member).UniqueName))
        Dim MyData As New PivotData(MySource.Cube, "SELECT {" & MyMeasure & "} ON COLUMNS, {" & MyMembers & "} ON ROWS FROM [" & MySource.Cube.Name & "]")
        Dim MyPanel As New ReportPanelType(QueryTypeEnum.MDXQuery, MyData, MyName)
        MyPanel.DataSource = MySource
        Return MyPanel
    End Function

End Class
