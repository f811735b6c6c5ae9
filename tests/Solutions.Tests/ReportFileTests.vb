Imports System.IO
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' A report file made in a solution folder is read back from the folder with its sheet, group and
''' panel, and the file rewritten from report types is read back with the new sheet, group, panel
''' and comments. A pivot parameter saved with no default or current value is read back.
''' </summary>
Public Class ReportFileTests

    <Fact>
    Public Sub AReportFileIsWrittenAndReadBackFromItsFolder()
        Dim MyDirectory As String = Path.Combine(Path.GetTempPath(), "ReportFileTests" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(MyDirectory)
        Try
            SolutionFile.CreateInstance(New SolutionFolder(Nothing, Nothing, MyDirectory), Path.Combine(MyDirectory, "Sales.Cydalio"))

            Dim MyFile As SolutionFile = New SolutionFolder(Nothing, Nothing, MyDirectory).SolutionFiles.Single()
            Dim MySheet As ReportSheet = MyFile.ReportSheets.First()
            Assert.Equal("Sheet 1", MySheet.Name)
            Assert.Equal(PanelDirection.Vertical, MySheet.Direction)
            Assert.Equal("Group 1", MySheet.ReportGroups.First().Name)
            Assert.Equal("Panel 1", MySheet.ReportGroups.First().ReportPanels.First().Name)

            Dim MyTypes As New ReportSheetTypes
            Dim MySheetType As New ReportSheetType("Overview", Nothing)
            Dim MyGroupType As New ReportGroupType("Top")
            MySheetType.Direction = PanelDirection.Horizontal
            MyGroupType.ReportPanelTypes.Add(New ReportPanelType(QueryTypeEnum.WebBrowser, Nothing, "Links"))
            MyGroupType.ReportPanelTypes.Add(New ReportPanelType(QueryTypeEnum.MDXQuery, Nothing, "Sales", QueryUsageMode.SnapShot))
            MySheetType.ReportGroupTypes.Add(MyGroupType)
            MyTypes.Add(MySheetType)
            MyFile.ReCreateDocument(MyTypes, MyFile.LinkedParameters, "Checked", False)

            MyFile = New SolutionFolder(Nothing, Nothing, MyDirectory).SolutionFiles.Single()
            MySheet = MyFile.ReportSheets.First()
            Assert.Equal("Checked", MyFile.Comments)
            Assert.Equal("Overview", MySheet.Name)
            Assert.Equal(PanelDirection.Horizontal, MySheet.Direction)
            Assert.Equal("Top", MySheet.ReportGroups.First().Name)
            Assert.Equal("Links", MySheet.ReportGroups.First().ReportPanels.First().Name)
            ' A panel's type and usage are kept under the enumerations' own names (not the other
            ' names their values carry), so files of either origin read back alike.
            Dim MyText As String = File.ReadAllText(Path.Combine(MyDirectory, "Sales.Cydalio"))
            Assert.Contains("[MDXQuery]", MyText)
            Assert.Contains("[SnapShot]", MyText)
            Assert.Equal(QueryTypeEnum.MDXQuery, MySheet.ReportGroups.First().ReportPanels.Last().FileType)
        Finally
            Directory.Delete(MyDirectory, True)
        End Try
    End Sub

    <Fact>
    Public Sub APivotParameterWithoutAValueIsReadBack()
        Dim MyParameter As New PivotParameter(Nothing) With {.Name = "Measure", .Prompt = "Measure shown"}
        Dim MyDocument As New Xml.XmlDocument()
        MyDocument.LoadXml(MyParameter.BuildString())

        Dim MyRead As New PivotParameter(Nothing)
        Assert.True(MyRead.ParserXMLNode(MyDocument.DocumentElement))
        Assert.Equal({"Measure", "", "", MyParameter.ID}, {MyRead.Name, MyRead.DefaultValue, MyRead.CurrentValue, MyRead.ID})
    End Sub

End Class
