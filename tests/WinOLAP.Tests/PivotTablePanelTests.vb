Imports Xunit

''' <summary>
''' The pivot table over the sample cube within the main window's panels: it names the smart panel
''' holding it (through any controls between), and a data cell counts as selected only below the
''' fixed rows and right of the fixed columns.
''' </summary>
Public Class PivotTablePanelTests

    <Fact>
    Public Sub TheTableNamesItsSmartPanelAndItsSelectedDataCell()
        Const Mdx As String = "SELECT {[Measures].[Sales Amount]} ON AXIS(0), {[Date].[Calendar].[Year].MEMBERS} ON AXIS(1) FROM [Sales]"
        Using MyForm As New Form(), Sample As New SamplePivotTable(Mdx, MyForm)
            Dim Table As Cydalio.Win.OLAP.PivotTable = Sample.Table
            Assert.Null(Table.Panel)

            Dim MyPanel As New Cydalio.Win.Controls.SmartPanel()
            Dim MyHost As New Panel()
            MyPanel.Controls.Add(MyHost)
            MyHost.Controls.Add(Table)
            Assert.Same(MyPanel, Table.Panel)

            Table.Select(Table.Rows.Fixed, Table.Cols.Fixed)
            Assert.True(Table.IsCellSelected)
            Table.Select(0, 0)
            Assert.False(Table.IsCellSelected)
        End Using
    End Sub

End Class
