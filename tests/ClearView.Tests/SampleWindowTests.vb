Imports System.IO
Imports System.Windows.Forms
Imports Cydalio.ClearView
Imports Cydalio.Common.Constants
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' What the tests that open the window's editors and reports share: the main window as ModuleMain.Start makes it once
''' the licence check has passed, a data source on the ADOMD stand-in's sample cube (SampleCube.xml) in a solution of its
''' own folder, and the search of a control's children by type.
''' </summary>
Public MustInherit Class SampleWindowTests
    Implements IDisposable

    Private ReadOnly mvarDirectory As String = Path.Combine(Path.GetTempPath(), Me.GetType.Name & Guid.NewGuid.ToString("N"))
    Protected ReadOnly mvarWindow As PowerPanels = PowerPanels.CreateInstance(New String() {}, LicenseEnum.ClearView_Professional)

    ''' <summary>The dialog answers a test set up (timers waiting for a form): one a step did not open must not answer a later test's.</summary>
    Friend Shared ReadOnly mvarAnswers As New List(Of Timer)

    Public Sub Dispose() Implements IDisposable.Dispose
        mvarAnswers.ForEach(Sub(MyTimer) MyTimer.Dispose())
        mvarAnswers.Clear()
        mvarWindow.Hide()
        mvarWindow.Dispose()
        If Directory.Exists(mvarDirectory) Then Directory.Delete(mvarDirectory, True)
    End Sub

    Protected Function SampleSource() As DataSource
        Directory.CreateDirectory(mvarDirectory)
        Dim MySolution As New Solution(New SolutionClient(), mvarDirectory)
        Return New DataSource(MySolution.DataSourceClient, "Sales", "SampleCube.xml", "Sales Sample", "Sales", DataSourceType.DS_MISCROSOFT_ANALYSIS_SERVER)
    End Function

    ''' <summary>
    ''' Shows the window and executes in it a report of one sheet, one group and one MDX panel holding the query (pivot
    ''' data or a query builder) on the data source, as the Solutions explorer's new OLAP query makes it.
    ''' </summary>
    Protected Sub ExecuteReport(ByVal MySource As DataSource, ByVal MyQuery As Object)
        Dim MySheets As New ReportSheetTypes
        Dim MySheet As New ReportSheetType("Sheet 1", MySource.ConnectionString)
        Dim MyGroup As New ReportGroupType("Group 1")
        Dim MyPanel As New ReportPanelType(QueryTypeEnum.MDXQuery, MyQuery, "PowerPanel 1")
        MyPanel.DataSource = MySource
        MyGroup.ReportPanelTypes.Add(MyPanel)
        MySheet.ReportGroupTypes.Add(MyGroup)
        MySheets.Add(MySheet)
        mvarWindow.Show()
        CType(mvarWindow, IExecuteDocuments).Execute(MySheets, "Test report", True)
    End Sub

    ''' <summary>Lets the window run its queries and paint for two seconds.</summary>
    Protected Shared Sub Wait()
        For i As Integer = 1 To 200
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Next
    End Sub

    ''' <summary>
    ''' Executes in the window a report of one rank analysis panel (as the rank analysis designer makes it): Sales Amount of
    ''' the product categories from the first to the last quarter of 2023; returns the window's rank trend table.
    ''' </summary>
    Protected Function OpenRankAnalysis() As Cydalio.Win.OLAP.RankTrendTable
        Dim MySource As DataSource = SampleSource()
        Dim MyCube As Cydalio.Connectors.Olap.Cube = MySource.Cube
        Dim MyData As New Cydalio.BIAnalysis.RankStability.RSData(MySource)
        MyData.MeasureData.Add(New Cydalio.OlapParser.ParserObject(MyCube.Measures("[Measures].[Sales Amount]")))
        MyData.RowData.Add(New Cydalio.OlapParser.ParserObject(MyCube.Dimensions("[Product]").Hierarchies(0).Levels(1)))
        MyData.StartMemberData.Add(New Cydalio.OlapParser.ParserObject(MyCube.MemberFromUniqueName("[Date].[Calendar].[Quarter].&[2023-Q1]")))
        MyData.EndMemberData.Add(New Cydalio.OlapParser.ParserObject(MyCube.MemberFromUniqueName("[Date].[Calendar].[Quarter].&[2023-Q4]")))
        Dim MySheets As New ReportSheetTypes
        Dim MySheet As New ReportSheetType("Sheet 1", MySource.ConnectionString)
        Dim MyGroup As New ReportGroupType("Group 1")
        Dim MyPanel As New ReportPanelType(QueryTypeEnum.RankStabilityQuery, MyData, "PowerPanel 1", QueryUsageMode.Normal)
        MyPanel.DataSource = MySource
        MyGroup.ReportPanelTypes.Add(MyPanel)
        MySheet.ReportGroupTypes.Add(MyGroup)
        MySheets.Add(MySheet)
        mvarWindow.Show()
        CType(mvarWindow, IExecuteDocuments).Execute(MySheets, True)
        Wait()
        Return mvarWindow.RankTrendTable
    End Function

    ''' <summary>
    ''' Clicks the ribbon item where the window shows it: the tool strip item at the middle of its laid out bounds, found from
    ''' the window down through the visible controls at that point (a tool bar's hosted strip was on no group).
    ''' </summary>
    Protected Sub ClickWhereShown(ByVal MyItem As C1.Win.C1Ribbon.RibbonItem)
        Dim MyStripItem As ToolStripItem = CType(GetType(C1.Win.C1Ribbon.RibbonItem).GetField("StripItem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(MyItem), ToolStripItem)
        Dim MyPoint As Drawing.Point = MyStripItem.Owner.PointToScreen(New Drawing.Point(MyStripItem.Bounds.X + MyStripItem.Bounds.Width \ 2, MyStripItem.Bounds.Y + MyStripItem.Bounds.Height \ 2))
        Dim MyControl As Control = mvarWindow
        Dim MyChild As Control = mvarWindow
        While MyChild IsNot Nothing
            MyControl = MyChild
            MyChild = MyControl.GetChildAtPoint(MyControl.PointToClient(MyPoint), GetChildAtPointSkip.Invisible)
        End While
        Assert.IsAssignableFrom(Of ToolStrip)(MyControl)
        Assert.Same(MyStripItem, CType(MyControl, ToolStrip).GetItemAt(MyControl.PointToClient(MyPoint)))
        ClickOnStrip(MyStripItem)
    End Sub

    ''' <summary>
    ''' Clicks the tool strip item through its strip's own mouse events at its middle, as a click there raises them (
    ''' the strip raises ItemClicked before the item's Click).
    ''' </summary>
    Friend Shared Sub ClickOnStrip(ByVal MyStripItem As ToolStripItem)
        Dim MyClick As New MouseEventArgs(MouseButtons.Left, 1, MyStripItem.Bounds.X + MyStripItem.Bounds.Width \ 2, MyStripItem.Bounds.Y + MyStripItem.Bounds.Height \ 2, 0)
        For Each MyEvent As String In New String() {"OnMouseMove", "OnMouseDown", "OnMouseUp"}
            GetType(Control).GetMethod(MyEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(MyStripItem.Owner, New Object() {MyClick})
        Next
    End Sub

    Friend Shared Function FindAll(Of T As Control)(ByVal MyParent As Control) As List(Of T)
        Dim MyFound As New List(Of T)
        For Each MyChild As Control In MyParent.Controls
            If TypeOf MyChild Is T Then MyFound.Add(CType(MyChild, T))
            MyFound.AddRange(FindAll(Of T)(MyChild))
        Next
        Return MyFound
    End Function

End Class
