Imports System.Linq
Imports System.Windows.Forms
Imports C1.Win.C1Ribbon
Imports Cydalio.ClearView
Imports Xunit

''' <summary>
''' On the sample cube registered from the window: the MDX editor's Execute shows the typed query's result in the
''' editor's own table; the MDX designer's Dimensions, Measures and Sets pages each show what their names say; the
''' Filter Explorer button brings its tab to the front of the window's right dock.
''' </summary>
Public Class CubeBrowsersTests
    Inherits CubeWindowTests

    Private mvarFound As New List(Of String)

    <Fact>
    Public Sub TheMdxEditorsExecuteShowsTheResultInItsTable()
        Try
            OpenOnSource(Of PowerMDXEditor)("RBNewReportMDXEditor",
                Sub(e)
                    CType(Member(e, "MdxEditor"), Control).Text = "SELECT {[Measures].[Sales Amount]} ON COLUMNS, {[Store].[Geography].[Country].MEMBERS} ON ROWS FROM [Sales]"
                    CType(Member(e, "MenuExecute"), RibbonButton).PerformClick()
                    Wait()
                    Dim MyTable As Cydalio.Win.OLAP.PivotTable = e.PivotTable
                    mvarFound.AddRange(Enumerable.Range(1, MyTable.Rows.Count - 1).Select(Function(r) String.Join("|", Enumerable.Range(0, MyTable.Cols.Count).Select(Function(c) CStr(MyTable(r, c))))))
                End Sub)
            Assert.Equal({"France|87,545.00", "Germany|7,626.00"}, mvarFound)
        Finally
            Unregister()
        End Try
    End Sub

    <Fact>
    Public Sub TheMdxDesignersPagesShowDimensionsMeasuresAndSets()
        Try
            OpenOnSource(Of PowerMDXDesigner)("RBNewReportOlap1",
                Sub(m)
                    For Each MyBrowser As DimOlapReport In FindAll(Of DimOlapReport)(m)
                        mvarFound.Add(String.Join(",", {"Category", "Sales Amount", "Bike Products"}.Where(Function(s) FindNode(MyBrowser.Nodes, Function(n) n.Text = s) IsNot Nothing)))
                    Next
                End Sub)
            Assert.Equal({"Category", "Sales Amount", "Bike Products"}, mvarFound)
        Finally
            Unregister()
        End Try
    End Sub

    <Fact>
    Public Sub TheFilterExplorerButtonSelectsItsTab()
        Try
            DesignSamplePivot()
            CType(Member(mvarWindow, "RSBFilterExplorer"), RibbonSplitButton).PerformClick()
            Assert.Same(mvarWindow.FilterExplorer, CType(Member(mvarWindow, "DockingTabRight"), C1.Win.C1Command.C1DockingTab).SelectedTab)
        Finally
            Unregister()
        End Try
    End Sub

End Class
