' Builds an ADOMD pivot table as a copy of an existing pivot table, taking one of two paths
' depending on the source's reference mode. In data mode the new table is built from Clone results
' of the source's data and parser builder. Styles, properties, measures, sparklines and calculated
' items are then copied across, while chart data is added without a Clone call. In smart-table
' mode it takes the source's smart table and display settings and then refreshes.
Option Explicit On
Partial Public Class AdomdPivotTable
    Inherits PivotTable
    Public Overloads Shared Function CreateInstance(MySource As PivotTable) As PivotTable
        Dim myTable As AdomdPivotTable
        Dim myStyle As Cydalio.Olap.Data.PivotStyle
        Dim myProperty As Cydalio.Olap.Data.PivotProperty
        Dim myMeasure As Cydalio.Olap.Data.PivotMeasure
        Dim myGraph As PivotGraph
        Dim myGraph3D As PivotGraph3D
        Dim myCalculatedItems As CalculatedRowCols
        Dim myItem As CalculatedRowCol
        Dim mySparkline As SparklineInfo
        Dim isValid As Boolean
        ' Records which calculated item types have already had their sparklines copied, so a
        ' repeated type does not copy the same sparklines twice.
        Dim myCopiedTypes As New System.Collections.Generic.List(Of CalculatedRowColType)

        ' Stays Nothing, and is returned as Nothing, when the reference mode is neither Data nor
        ' SmartTable, because no Case matches.
        myTable = Nothing
        Select Case MySource.ReferenceMode
            Case Cydalio.Solutions.QueryUsageMode.Data
                ' The data source is passed in as the same object, cast to DataSource, while the
                ' data and parser builder go in as their Clone results.
                myTable = New AdomdPivotTable(CType(MySource.DataSource, Cydalio.Solutions.DataSource), CType(MySource.Data.Clone(), Cydalio.Olap.Data.PivotData), CType(MySource.ParserBuilder.Clone(True), Cydalio.OlapParser.ParserBuilder))
                myTable.ColumnAutoWidths = MySource.ColumnAutoWidths
                myTable.ScoreCard = MySource.ScoreCard
                myTable.HtmlReference = MySource.HtmlReference

                isValid = MySource.Styles.Count > 0
                If isValid Then
                    ' Target styles are cleared only when the source has some; with no source
                    ' styles, whatever styles the new table already holds are kept.
                    myTable.Styles.Clear()
                    For Each myStyle In MySource.Styles
                        myTable.Styles.Add(myStyle.Clone())
                    Next
                End If

                isValid = MySource.Properties.Count > 0
                If isValid Then
                    ' Properties are appended without clearing first, so any properties the new
                    ' table already has stay in front of the copies.
                    For Each myProperty In MySource.Properties
                        myTable.Properties.Add(myProperty.Clone())
                    Next
                End If

                ' The loop clones each measure of the source's Data into PivotMeasures, and runs
                ' only when the source's Measures collection exists and is non-empty.
                isValid = MySource.Measures IsNot Nothing AndAlso MySource.Measures.Count > 0
                If isValid Then
                    For Each myMeasure In MySource.Data.Measures
                        myTable.PivotMeasures.Add(myMeasure.Clone())
                    Next
                End If

                isValid = MySource.Graphs.Count > 0
                If isValid Then
                    myTable.Charts.Clear()
                    For Each myGraph In MySource.Graphs
                        ' Graphs with no ChartData are skipped, and chart data is added without a
                        ' Clone call, unlike styles and measures.
                        If myGraph.ChartData IsNot Nothing Then
                            myTable.Charts.Add(myGraph.ChartData)
                        End If
                    Next
                End If

                isValid = MySource.GraphsThree.Count > 0
                If isValid Then
                    myTable.Charts3D.Clear()
                    For Each myGraph3D In MySource.GraphsThree
                        If myGraph3D.ChartData IsNot Nothing Then
                            myTable.Charts3D.Add(myGraph3D.ChartData)
                        End If
                    Next
                End If

                isValid = MySource.CalculatedRowCols.Count > 0
                If isValid Then
                    ' Each item is re-created from the cloned collection with 0 as its first
                    ' argument, so only its formula type carries over. Clearing Sparklines here
                    ' means the target's sparklines come only from the matches below. When the
                    ' source has no calculated items, the target's sparklines are left untouched.
                    myCalculatedItems = CType(MySource.CalculatedRowCols.Clone(), CalculatedRowCols)
                    myTable.CalculatedRowCols.Clear()
                    myTable.Sparklines.Clear()
                    isValid = myCalculatedItems.Count > 0
                    If isValid Then
                        For Each myItem In myCalculatedItems
                            myTable.CalculatedRowCols.Add(New CalculatedRowCol(0, myItem.Formula))
                            ' The first calculated item of each sparkline type brings across every
                            ' source sparkline with the matching position, so the target's
                            ' sparklines follow its calculated items.
                            If myCopiedTypes.Contains(myItem.Formula) Then Continue For
                            ' For example, source items of types SparklineRow, SparklineRow,
                            ' SparklineCell give three calculated items, but row sparklines are
                            ' copied once and cell sparklines once. Types outside the four
                            ' sparkline cases are recorded here but copy nothing.
                            myCopiedTypes.Add(myItem.Formula)
                            Select Case myItem.Formula
                                Case CalculatedRowColType.SparklineColumn
                                    For Each mySparkline In MySource.Sparklines
                                        If mySparkline.Position = SparklinePosition.Column Then
                                            myTable.Sparklines.Add(mySparkline.Clone())
                                        End If
                                    Next
                                Case CalculatedRowColType.SparklineRow
                                    For Each mySparkline In MySource.Sparklines
                                        If mySparkline.Position = SparklinePosition.Row Then
                                            myTable.Sparklines.Add(mySparkline.Clone())
                                        End If
                                    Next
                                Case CalculatedRowColType.SparklineHeader
                                    For Each mySparkline In MySource.Sparklines
                                        If mySparkline.Position = SparklinePosition.Header Then
                                            myTable.Sparklines.Add(mySparkline.Clone())
                                        End If
                                    Next
                                Case CalculatedRowColType.SparklineCell
                                    For Each mySparkline In MySource.Sparklines
                                        If mySparkline.Position = SparklinePosition.Cell Then
                                            myTable.Sparklines.Add(mySparkline.Clone())
                                        End If
                                    Next
                            End Select
                        Next
                    End If
                End If

            Case Cydalio.Solutions.QueryUsageMode.SmartTable
                myTable = New AdomdPivotTable(CType(MySource.SmartDataSource, Cydalio.Solutions.DataSource), Cydalio.Solutions.QueryUsageMode.SmartTable)
                myTable.ColumnAutoWidths = MySource.ColumnAutoWidths
                myTable.ScoreCard = MySource.ScoreCard
                myTable.HtmlReference = MySource.HtmlReference
                ' The smart table is assigned straight to the backing field, with no Clone call,
                ' and the query mode is set again after construction.
                myTable.mvarSmartTable = CType(MySource.SmartTable, Cydalio.Olap.Data.SmartTable)
                myTable.QueryMode = Cydalio.Solutions.QueryUsageMode.SmartTable

                isValid = MySource.Styles.Count > 0
                If isValid Then
                    myTable.Styles.Clear()
                    For Each myStyle In MySource.Styles
                        myTable.Styles.Add(myStyle.Clone())
                    Next
                End If

                isValid = MySource.Properties.Count > 0
                If isValid Then
                    For Each myProperty In MySource.Properties
                        myTable.Properties.Add(myProperty.Clone())
                    Next
                End If

                ' Refresh comes last so it runs with the smart table, query mode, styles and
                ' properties already in place; the data-mode path makes no Refresh call.
                myTable.Refresh()
        End Select

        Return myTable
    End Function
End Class
