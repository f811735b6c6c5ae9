Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' A panel read back from a report file: the query gives the data source, the usage mode, the
    ''' layout and what the panel kept (sparklines, graphs).
    ''' </summary>
    Private Sub New(ByVal MyQuery As Cydalio.Solutions.PivotQuery)
        MyBase.New(MyQuery.DataSource)
        mvarUsageMode = MyQuery.QueryUsageMode
        Me.ParseQuery(MyQuery)
        Me.ParseSparklines(MyQuery)
        Me.ParsePivotGraphs(MyQuery)
    End Sub

    ''' <summary>A copy of a table: its pivot data and parser builder are taken as given.</summary>
    Private Sub New(ByVal MyDataSource As Cydalio.Solutions.DataSource, ByVal MyPivotData As Cydalio.Olap.Data.PivotData, ByVal MyParserBuilder As Cydalio.OlapParser.ParserBuilder)
        MyBase.New(MyDataSource)
        mvarPivotData = MyPivotData
        mvarParserBuilder = MyParserBuilder
    End Sub

    ''' <summary>The parser builder gives the MDX the pivot data is made from.</summary>
    Private Sub New(ByVal MyDataSource As Cydalio.Solutions.DataSource, ByVal MyParserBuilder As Cydalio.OlapParser.ParserBuilder)
        MyBase.New(MyDataSource)
        Me.ParseParserBuilder(MyParserBuilder)
    End Sub

    ''' <summary>Pivot data without a parser builder: the table runs the data's own MDX.</summary>
    Private Sub New(ByVal MyDataSource As Cydalio.Solutions.DataSource, ByVal MyPivotData As Cydalio.Olap.Data.PivotData)
        MyBase.New(MyDataSource)
        mvarPivotData = MyPivotData
    End Sub

    ''' <summary>An empty table in the given usage mode; the caller fills it.</summary>
    Private Sub New(ByVal MyDataSource As Cydalio.Solutions.DataSource, ByVal MyUsageMode As Cydalio.Solutions.QueryUsageMode)
        MyBase.New(MyDataSource)
        mvarUsageMode = MyUsageMode
    End Sub

End Class
