Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports Cydalio.ClearView
Imports Cydalio.Common.Constants
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' A report of one sheet, one group and one OLAP panel (as the Solutions explorer's new OLAP query and the MDX designer's
''' Save make it: the panel type holds the query and its data source), executed in the main window on the sample cube:
''' its panel shows a pivot table.
''' </summary>
Public Class ReportTests
    Inherits SampleWindowTests

    <Fact>
    Public Sub ExecuteOpensAReportOfOneOlapPanel()
        Dim MySource As DataSource = SampleSource()
        Dim MyBuilder As New Cydalio.OlapParser.ParserBuilder(MySource.Cube)
        MyBuilder.ColumnParser.AddParserObject(New Cydalio.OlapParser.ParserObject(CObj(MySource.Cube.Measures(0))))
        Dim MySheets As New ReportSheetTypes
        Dim MySheet As New ReportSheetType("Sheet 1", MySource.ConnectionString)
        Dim MyGroup As New ReportGroupType("Group 1")
        Dim MyPanel As New ReportPanelType(QueryTypeEnum.MDXQuery, MyBuilder, "PowerPanel 1")
        MyPanel.DataSource = MySource
        MyGroup.ReportPanelTypes.Add(MyPanel)
        MySheet.ReportGroupTypes.Add(MyGroup)
        MySheets.Add(MySheet)
        mvarWindow.Show()
        Application.DoEvents()
        CType(mvarWindow, IExecuteDocuments).Execute(MySheets, "Test report", True)
        Wait()
        Dim MyTables As New List(Of Control)
        Dim MyStack As New Stack(Of Control)({mvarWindow})
        While MyStack.Count > 0
            Dim c = MyStack.Pop()
            If TypeOf c Is Cydalio.Win.OLAP.PivotTable Then MyTables.Add(c)
            For Each k As Control In c.Controls : MyStack.Push(k) : Next
        End While
        Assert.NotEmpty(MyTables)
    End Sub
End Class
