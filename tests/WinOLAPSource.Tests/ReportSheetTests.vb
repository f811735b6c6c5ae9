' Builds report sheets from sheet types through a minimal CVReportSheet subclass and checks their
' layout, cascading and how their panels are filled. Some tests write the types into a report file
' in a temporary solution folder and read the folder again, so the sheet is built from what came
' back from disk. Others build the sheet straight from types made in memory. InitialiseControls
' runs before the main panel, its viewers or the current panel are examined. PlainSheet's Execute
' records the panel it was given, which is how each test sees that a panel was run.
Imports System.IO
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Graph
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Xunit

''' <summary>
''' A report sheet lays out the groups and panels of its sheet type: read back from a report file,
''' one viewer a group and one panel a panel type, in order, each panel keeping its type for the
''' source that fills it; a panel cascades to the panels after it, across groups.
''' </summary>
Public Class ReportSheetTests

    <Fact>
    Public Sub ASheetIsBuiltFromTheGroupsAndPanelsReadBackFromItsReportFile()
        ' A fresh directory per run, named with a GUID in N form, keeps repeated or parallel runs
        ' apart; Finally removes it even when an assertion fails.
        Dim MyDirectory As String = Path.Combine(Path.GetTempPath(), "ReportSheetTests" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(MyDirectory)
        Try
            Dim MySolution As New Solution(New SolutionClient(), MyDirectory)
            ' Creates the report file inside the folder. The next folder object, made again, finds
            ' it as its only file, and Single fails otherwise.
            SolutionFile.CreateInstance(New SolutionFolder(MySolution, Nothing, MyDirectory), Path.Combine(MyDirectory, "Sales.Cydalio"))
            Dim MyFile As SolutionFile = New SolutionFolder(MySolution, Nothing, MyDirectory).SolutionFiles.Single()

            Dim MyTypes As New ReportSheetTypes
            Dim MySheetType As New ReportSheetType("Overview", Nothing)
            MySheetType.Direction = PanelDirection.Horizontal
            MySheetType.ReportGroupTypes.Add(NewGroup("Top", "Links", "Notes"))
            MySheetType.ReportGroupTypes.Add(NewGroup("Bottom", "Orders"))
            MyTypes.Add(MySheetType)
            ' Writes the sheet types into the file's document, keeping the file's linked
            ' parameters.
            MyFile.ReCreateDocument(MyTypes, MyFile.LinkedParameters, String.Empty, False)

            ' A new folder object reads the file again, so the sheet below is built from the types
            ' as read back, not from the objects made above.
            MyFile = New SolutionFolder(MySolution, Nothing, MyDirectory).SolutionFiles.Single()
            Using MySheet As New PlainSheet(MyFile.ReportSheetTypes.Single())
                ' Builds the viewers and panels from the sheet type; every test calls it before
                ' looking at MainPanel.
                MySheet.InitialiseControls()

                ' The sheet type's Horizontal direction shows up as the grouper's own Horizontal
                ' value.
                Assert.Equal(SmartPanelGrouper.PanelDirectionEnum.Horizontal, MySheet.MainPanel.PanelDirection)
                Dim MyViewers = MySheet.MainPanel.SmartPanelGroups.Cast(Of SmartPanelViewer)().ToList()
                Assert.Equal({"Top", "Bottom"}, MyViewers.Select(Function(v) v.Name))
                Assert.Equal({"Links", "Notes"}, MyViewers(0).SmartPanels.Cast(Of SmartPanel)().Select(Function(p) p.Name))
                Assert.Equal({"Orders"}, MyViewers(1).SmartPanels.Cast(Of SmartPanel)().Select(Function(p) p.Name))
                Dim MyFirst As SmartPanel = MyViewers(0).SmartPanels(0)
                ' After layout, the first panel of the first group is the current one.
                Assert.Same(MyFirst, MySheet.CurrentPanel)
                ' Each panel's Tag holds the panel type it was made from, here the one named
                ' Links.
                Assert.Equal("Links", CType(MyFirst.Tag, ReportPanelType).Text)
            End Using
        Finally
            Directory.Delete(MyDirectory, True)
        End Try
    End Sub

    <Fact>
    Public Sub APanelCascadesToThePanelsAfterItAcrossGroups()
        Dim MySheetType As New ReportSheetType("Overview", Nothing)
        MySheetType.ReportGroupTypes.Add(NewGroup("Top", "Links", "Notes"))
        MySheetType.ReportGroupTypes.Add(NewGroup("Bottom", "Orders"))
        Using MySheet As New PlainSheet(MySheetType)
            MySheet.InitialiseControls()
            Dim MyPanels = MySheet.MainPanel.SmartPanelGroups.Cast(Of SmartPanelViewer)().SelectMany(Function(v) v.SmartPanels.Cast(Of SmartPanel)()).ToList()

            ' Cascading runs over the flat list of panels in order. Links reaches Notes in its own
            ' group and Orders in the next group, while Notes reaches only Orders.
            Assert.Equal({"Notes", "Orders"}, MySheet.NextCascadePanels(MyPanels(0)).Select(Function(p) p.Name))
            Assert.Equal({"Orders"}, MySheet.NextCascadePanels(MyPanels(1)).Select(Function(p) p.Name))
            ' The last panel has nothing after it, and the result is Nothing rather than an empty
            ' list.
            Assert.Null(MySheet.NextCascadePanels(MyPanels(2)))
        End Using
    End Sub

    ' The Insert menu of a panel header puts the new query into the sheet's current panel and runs
    ' that panel there.
    <Fact>
    Public Sub AReportInsertedFromThePanelMenuFillsTheCurrentPanelAndRunsIt()
        Dim MySheetType As New ReportSheetType("Overview", Nothing)
        MySheetType.ReportGroupTypes.Add(NewGroup("Top", "Links", "Notes"))
        Using MySheet As New PlainSheet(MySheetType)
            MySheet.InitialiseControls()

            ' After InitialiseControls the current panel is the first one, Links, so the report
            ' goes there.
            MySheet.AddReportingServicesReport("http://localhost/ReportServer", "/Sales/Overview")

            Dim MyViewer As Cydalio.Win.OLAP.Source.ReportViewerSource = Assert.IsType(Of Cydalio.Win.OLAP.Source.ReportViewerSource)(MySheet.CurrentPanel.Controls(0))
            Assert.Equal("http://localhost/ReportServer", MyViewer.ServerUrl)
            Assert.Equal("/Sales/Overview", MyViewer.Path)
            ' Execute was called with the very panel that received the viewer.
            Assert.Same(MySheet.CurrentPanel, MySheet.ExecutedPanel)
            ' Notes, the second panel of the group, is left without controls.
            Assert.Empty(CType(MySheet.MainPanel.SmartPanelGroups(0), SmartPanelViewer).SmartPanels(1).Controls)
        End Using
    End Sub

    ' A panel copied from another sheet is pasted into the current panel as a new query of its own.
    <Fact>
    Public Sub APastedPanelIsMadeAgainInTheCurrentPanel()
        Dim MySheetType As New ReportSheetType("Overview", Nothing)
        MySheetType.ReportGroupTypes.Add(NewGroup("Top", "Links"))
        ' The copied panel lives outside the sheet, as a panel taken from another sheet would.
        Using MySheet As New PlainSheet(MySheetType), MyCopied As New SmartPanel()
            MySheet.InitialiseControls()
            Dim MySource As Cydalio.Win.OLAP.Source.ReportViewerSource = Cydalio.Win.OLAP.Source.ReportViewerSource.CreateInstance("http://localhost/ReportServer", "/Sales/Overview")
            MyCopied.Controls.Add(MySource)

            MySheet.Paste(MyCopied)

            Dim MyViewer As Cydalio.Win.OLAP.Source.ReportViewerSource = Assert.IsType(Of Cydalio.Win.OLAP.Source.ReportViewerSource)(MySheet.CurrentPanel.Controls(0))
            ' The pasted panel gets a new source object carrying the same path, not the copied
            ' control itself.
            Assert.NotSame(MySource, MyViewer)
            Assert.Equal("/Sales/Overview", MyViewer.Path)
            Assert.Same(MySheet.CurrentPanel, MySheet.ExecutedPanel)
        End Using
    End Sub

    ' A sheet made from its sheet type fills each panel with the query its panel type holds, on the
    ' panel type's data source, and runs it there.
    <Fact>
    Public Sub APanelOfTheSheetTypeIsFilledWithItsQueryAndRun()
        Dim MyDirectory As String = Path.Combine(Path.GetTempPath(), "PanelSource" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(MyDirectory)
        Dim MySolution As New Solution(New SolutionClient(), MyDirectory)
        ' This is the data source the panel type holds, and the pivot table must end up using this
        ' very object.
        Dim MySource As New DataSource(MySolution.DataSourceClient, "Sales", "SampleCube.xml", "Sales Sample", "Sales", DataSourceType.DS_MISCROSOFT_ANALYSIS_SERVER)
        ' An MDX panel type whose parser is built on the data source's cube.
        Dim MyPanelType As New ReportPanelType(QueryTypeEnum.MDXQuery, New Cydalio.OlapParser.ParserBuilder(MySource.Cube), "Sales")
        MyPanelType.DataSource = MySource
        Dim MyGroup As New ReportGroupType("Top")
        MyGroup.ReportPanelTypes.Add(MyPanelType)
        Dim MySheetType As New ReportSheetType("Overview", Nothing)
        MySheetType.ReportGroupTypes.Add(MyGroup)
        Using MySheet As New PlainSheet(MySheetType)
            MySheet.InitialiseControls()

            Dim MyPanel As SmartPanel = CType(MySheet.MainPanel.SmartPanelGroups(0), SmartPanelViewer).SmartPanels(0)
            ' An MDX panel is filled with a PivotTable or a type derived from it.
            Dim MyTable As Cydalio.Win.OLAP.PivotTable = Assert.IsAssignableFrom(Of Cydalio.Win.OLAP.PivotTable)(MyPanel.Controls(0))
            Assert.Same(MySource, MyTable.QueryDataSource)
            ' The sheet ran this panel during InitialiseControls, with no further call from the
            ' test.
            Assert.Same(MyPanel, MySheet.ExecutedPanel)
        End Using
        ' Runs after the sheet has been disposed at End Using.
        Directory.Delete(MyDirectory, True)
    End Sub

    ' A report panel's server and path are saved into its report file and read back, also where
    ' the file holds them as empty elements.
    <Fact>
    Public Sub AReportPanelsServerAndPathSavedIntoEmptyNodesAreReadBack()
        Dim MyDirectory As String = Path.Combine(Path.GetTempPath(), "ReportSave" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(MyDirectory)
        Try
            Dim MySolution As New Solution(New SolutionClient(), MyDirectory)
            SolutionFile.CreateInstance(New SolutionFolder(MySolution, Nothing, MyDirectory), Path.Combine(MyDirectory, "Sales.Cydalio"))
            Dim MyFile As SolutionFile = New SolutionFolder(MySolution, Nothing, MyDirectory).SolutionFiles.Single()
            Dim MyGroup As New ReportGroupType("Top")
            ' A report viewer panel type with no parser, named Orders.
            MyGroup.ReportPanelTypes.Add(New ReportPanelType(QueryTypeEnum.ReportViewer, Nothing, "Orders"))
            Dim MySheetType As New ReportSheetType("Overview", Nothing)
            MySheetType.ReportGroupTypes.Add(MyGroup)
            Dim MyTypes As New ReportSheetTypes
            MyTypes.Add(MySheetType)
            MyFile.ReCreateDocument(MyTypes, MyFile.LinkedParameters, String.Empty, False)
            MyFile = New SolutionFolder(MySolution, Nothing, MyDirectory).SolutionFiles.Single()
            ' The file holds the server and path as empty elements.
            Dim MyViewer As ReportViewer = CType(MyFile.ReportSheets.First().ReportGroups.First().ReportPanels.First().Tag, ReportViewer)
            ' Clearing both nodes means the save must write into empty elements.
            MyViewer.ServerUrlNode.RemoveAll()
            MyViewer.PathNode.RemoveAll()
            ' A new source holding the server and path writes them into the viewer's nodes through
            ' SaveQuery.
            Cydalio.Win.OLAP.Source.ReportViewerSource.CreateInstance("http://localhost/ReportServer", "/Sales/Overview").SaveQuery(MyViewer)

            ' Reading the folder again shows whether the values reached the file.
            MyFile = New SolutionFolder(MySolution, Nothing, MyDirectory).SolutionFiles.Single()
            MyViewer = CType(MyFile.ReportSheets.First().ReportGroups.First().ReportPanels.First().Tag, ReportViewer)
            Assert.Equal({"http://localhost/ReportServer", "/Sales/Overview"}, {MyViewer.ServerUrl, MyViewer.Path})
        Finally
            Directory.Delete(MyDirectory, True)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a group type with one web browser panel type per name, in argument order; with no
    ''' names the group has no panels.
    ''' </summary>
    Private Shared Function NewGroup(ByVal MyName As String, ParamArray MyPanels As String()) As ReportGroupType
        Dim MyGroup As New ReportGroupType(MyName)
        For Each MyPanel In MyPanels
            MyGroup.ReportPanelTypes.Add(New ReportPanelType(QueryTypeEnum.WebBrowser, Nothing, MyPanel))
        Next
        Return MyGroup
    End Function

    ''' <summary>
    ''' The least a sheet needs to stand: no document, and nothing added; it notes the panel it runs.
    ''' </summary>
    Private Class PlainSheet
        Inherits Cydalio.Win.OLAP.Source.CVReportSheet

        ''' <summary>
        ''' The base is given no document, only the sheet type.
        ''' </summary>
        Public Sub New(ByVal MyType As ReportSheetType)
            MyBase.New(Nothing, MyType)
        End Sub

        Public Overrides Sub ResetLanguage()
        End Sub
        ''' <summary>
        ''' These auto-properties and empty bodies fill out the base's overridable members, and each
        ''' property returns its type's default, Nothing or False.
        ''' </summary>
        Public Overrides Property Languages As LanguageEnum
        Public Overrides Property ColorSchema As ColorSchemaEnum
        Public Overrides ReadOnly Property ImageList16 As ImageList
        Public Overrides ReadOnly Property ImageList32 As ImageList
        Public Overrides ReadOnly Property SolutionPivotStyle As SolutionPivotStyle
        Public Overrides ReadOnly Property IsAddGroupEnabled As Boolean
        Public Overrides ReadOnly Property IsAddPanelEnabled As Boolean
        Public Overrides ReadOnly Property IsRemoveGroupEnabled As Boolean
        Public Overrides ReadOnly Property IsRemovePanelEnabled As Boolean
        Public Overrides ReadOnly Property IsAllowCascadingEnabled As Boolean
        Public Overrides Sub Execute()
        End Sub
        Public Overrides Sub Execute(ByRef MySmartPanelViewer As SmartPanelViewer)
        End Sub
        ''' <summary>
        ''' Set by the panel overload of Execute; the tests read it to see which panel was run.
        ''' </summary>
        Public ExecutedPanel As SmartPanel
        ''' <summary>
        ''' Only this overload records anything; the sheet and viewer overloads do nothing.
        ''' </summary>
        Public Overrides Sub Execute(ByRef MySmartPanel As SmartPanel, Optional ByVal MyParametersOnly As Boolean = False)
            ExecutedPanel = MySmartPanel
        End Sub
        Public Overrides Sub RefreshAll()
        End Sub
        Public Overrides Sub RefreshAll(ByRef MySmartPanelViewer As SmartPanelViewer)
        End Sub
        Public Overrides Sub RefreshAll(ByRef MySmartPanel As SmartPanel, Optional ByVal MyParametersOnly As Boolean = False)
        End Sub
        Protected Overrides Sub OnRaiseCurrentEvent(ByVal MyProperty As Cydalio.Win.OLAP.Source.CVDocumentEvents, ByVal MyData As Object)
        End Sub
        Public Overrides Sub AddGroup()
        End Sub
        Public Overrides Sub AddPanel(ByVal MyViewer As SmartPanelViewer)
        End Sub
        Public Overrides Sub AddPanel(ByVal MyIndex As Integer, ByVal MyViewer As SmartPanelViewer)
        End Sub
        Public Overrides Sub RemoveGroup(ByVal MyViewer As SmartPanelViewer, Optional ByVal MyFire As Boolean = True)
        End Sub
        Public Overrides Sub RemovePanel(ByVal MyPanel As SmartPanel)
        End Sub
        Public Overrides Sub ClearPanel(ByVal MyPanel As SmartPanel, Optional ByVal MyFireEvents As Boolean = False)
        End Sub
        Public Overrides ReadOnly Property PivotGraphSettings As PivotGraphSettings
        Public Overrides Function GetReportSheet() As ReportSheetType
            Return Me.ReportSheetType
        End Function
        Public Overrides Function GetSQLData(ByVal MyDataSource As DataSource) As Cydalio.Win.OLAP.SQLData
            ' No SQL data is supplied for any data source.
            Return Nothing
        End Function
        Public Overrides Property CurrentEvent As Cydalio.Win.OLAP.Source.CVDocumentEvents
    End Class

End Class
