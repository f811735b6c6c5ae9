Imports C1.Win.C1FlexGrid

Namespace Win.OLAP
    ' Members of RankTrendTable that its callers use and that no file holds: written from them.
    Partial Public MustInherit Class RankTrendTable

        ''' <summary>
        ''' The grid style kept for one of the rank and data styles, under the style's name; it is
        ''' added to the grid's styles the first time it is asked for.
        ''' </summary>
        Protected Function GetAddedStyle(ByVal MyStyle As PivotTableStyles) As CellStyle
            Dim MyName As String = MyStyle.ToString()
            If Me.Styles.Contains(MyName) Then Return Me.Styles(MyName)
            Return Me.Styles.Add(MyName)
        End Function


        ''' <summary>
        ''' Passes an event of the table on to the form that holds it, when the form implements
        ''' IRankTrendTableEvents; a sender of Nothing is replaced by this table.
        ''' </summary>
        Protected Sub OnPropertyChanged(ByRef MySender As RankTrendTable, ByVal MyProperty As RankTrendTableEvents, ByRef MyData As Object)
            Dim MyForm As Form = Me.FindForm()
            If MyForm Is Nothing OrElse Not TypeOf MyForm Is IRankTrendTableEvents Then Exit Sub
            If MySender Is Nothing Then MySender = Me
            CType(MyForm, IRankTrendTableEvents).OnRankTrendTableEvents(MySender, MyProperty, MyData)
        End Sub


        ''' <summary>
        ''' A new rank quadrant graph on this table, kept with its other graphs and plotting the
        ''' table's ranked members; Nothing when it cannot be built.
        ''' </summary>
        Public Function GetRankQuadrantGraph() As Cydalio.BIAnalysis.RankStability.RankQuadrantGraph
            Try
                Dim MyRankQuadrantGraph As New Cydalio.BIAnalysis.RankStability.RankQuadrantGraph(Me)
                If Me.RSData IsNot Nothing Then MyRankQuadrantGraph.PrepareQuadrantGraph(Me.RSData.RSMembers)
                Me.RankQuadrantGraphs.Add(MyRankQuadrantGraph)
                Return MyRankQuadrantGraph
            Catch ex As Exception
                Return Nothing
            End Try
        End Function


        ''' <summary>
        ''' True when the text is a style the grid can read: it is parsed into a scratch style,
        ''' which is removed again.
        ''' </summary>
        Protected Function HasStyle(ByVal MyStyleString As String) As Boolean
            Dim MyCheck As CellStyle = Nothing
            Try
                MyCheck = Me.Styles.Add("CheckStyle")
                Return MyCheck.ParseString(MyStyleString)
            Catch ex As Exception
                Return False
            Finally
                If MyCheck IsNot Nothing Then Me.Styles.Remove(MyCheck)
            End Try
        End Function


        ' A new sparkline takes the position it is kept for, then the chart type it draws.
        Private Sub SetSparklineProperties(ByVal MySparkline As SparklineInfo, ByVal MyPosition As SparklinePosition)
            MySparkline.Position = MyPosition
        End Sub

        Private Sub SetSparklineProperties(ByVal MySparkline As SparklineInfo, ByVal MyType As SparklineType)
            MySparkline.Type = MyType
        End Sub


        ' The table declares no designer components: the constructor sets the grid up.
        Private Sub InitializeComponent()
            Me.SuspendLayout()
            Me.ResumeLayout(False)
        End Sub

    End Class
End Namespace
